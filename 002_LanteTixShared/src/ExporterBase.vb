' Provides the shared base for table exporters. Subclasses describe selectable content items,
' build header lines and produce columns of text cells, while the base turns numbers into strings
' in a chosen culture and can pass each number through a per-item formula. The formula helpers
' bind the raw number to the parser variable "V" before evaluating the item's Formula, so formulas
' refer to the input as V. Excluded items write nothing. The column index passed ByRef advances
' only when a cell is written, so callers thread one counter through successive calls to fill
' columns left to right. Exporters sort by SortIndex.
Imports quasaNia.FileHandling.TabbedExporter
Imports System.Globalization
Imports MathParserNet

Public MustInherit Class ExporterBase
    Implements LanteTix_SDK.Interfaces.ITool
    Implements LanteTix_SDK.Interfaces.IOrdered
    Implements IComparable(Of ExporterBase)
    ''' <summary>
    ''' The invariant culture holds only until the constructor sets DecimalFormat to System, so a
    ''' new exporter actually formats with the current culture.
    ''' </summary>
    Private usedCulture As CultureInfo = CultureInfo.InvariantCulture
 

    Public MustOverride Function Contents(ByVal Data As Object) As ContentCollection
    Public MustOverride Function GetHeader(ByVal Data As Object) As List(Of String)
    Public MustOverride Function GetColumns(ByVal Data As Object, ByVal Contents As ContentCollection) As List(Of Column)
    Private _ForceScientificFormatting As Boolean

    Public Property ForceScientificFormatting() As Boolean
        Get
            Return _ForceScientificFormatting
        End Get
        Set(ByVal value As Boolean)
            _ForceScientificFormatting = value
        End Set
    End Property
    ''' <summary>
    ''' DecimalFormat is assigned before OnInitialized so an override already sees the culture.
    ''' Because VB runs the base constructor first, that override executes before a derived class's
    ''' field initializers and constructor body.
    ''' </summary>
    Sub New()
        DecimalFormat = ExporterBase.enDecimalFormat.System
        ForceScientificFormatting = True
        Dim ev As New EventArgs
        OnInitialized(Me, ev)
    End Sub

    Public Enum enDecimalFormat
        System
        US
        DE
        Invariant
    End Enum


    Private _DecimalFormat As enDecimalFormat
    Public Property DecimalFormat As enDecimalFormat
        Get
            Return _DecimalFormat
        End Get
        Set(value As enDecimalFormat)
            _DecimalFormat = value
            ' Case Else covers Invariant and also any enum value outside the four named members.
            Select Case value
                Case enDecimalFormat.System
                    usedCulture = CultureInfo.CurrentCulture
                Case enDecimalFormat.US
                    usedCulture = CultureInfo.GetCultureInfo("en-US")
                Case enDecimalFormat.DE
                    usedCulture = CultureInfo.GetCultureInfo("de-DE")
                Case Else
                    usedCulture = CultureInfo.InvariantCulture
            End Select
        End Set
    End Property

    Public ReadOnly Property Culture As CultureInfo
        Get
            Return usedCulture
        End Get
    End Property

    ''' <summary>
    ''' Only the number layout changes with ForceScientificFormatting; the decimal separator always
    ''' comes from Culture.
    ''' </summary>
    Public Function GetFormattedValue(Value As Double) As String
        Dim res As String
        If ForceScientificFormatting = False Then
            ' G17 keeps enough significant digits for the double to parse back to the same value.
            res = Value.ToString("G17", Culture)
        Else
            ' Up to 17 optional fraction digits with an exponent, e.g. 1234.5 gives "1.2345E+3"
            ' under en-US and "1,2345E+3" under de-DE, and 0 gives "0E+0".
            res = Value.ToString("0.#################E+0", Culture)
        End If
        Return res
    End Function

    ''' <summary>
    ''' The cell is written and the counter advanced only when the item is included, so later values
    ''' shift left into the freed column.
    ''' </summary>
    Protected Sub AddTextValue(ByRef currentColumn As Integer, ByVal Value As String, ByVal cont As Content, res As List(Of Column))
        If cont.Exclude = False Then
            res(currentColumn).Items.Add(Value)
            currentColumn += 1
        End If
    End Sub

    Protected Sub AddTextValue(ByRef currentColumn As Integer, ByVal Value As String, Contents As Content(), res As List(Of Column))
        ' For a group of items sharing one cell, a single excluded member suppresses the whole
        ' cell.
        If Contents.Select(Function(c) c.Exclude).Contains(True) = False Then
            res(currentColumn).Items.Add(Value)
            currentColumn += 1
        End If
    End Sub

    Protected Sub AddNumericValue(ByRef currentColumn As Integer, ByVal Value As Double, ByVal Parser As Parser, ByVal cont As Content, res As List(Of Column))
        If cont.Exclude = False Then
            Dim val As Double = 0
            Parser.SetVariable("V", Value)
            ' VB string comparison treats Nothing as equal to "", so a null Formula also falls
            ' back to the raw value.
            If cont.Formula <> "" Then
                val = Parser.SimplifyDouble(cont.Formula)
            Else
                val = Value
            End If
            res(currentColumn).Items.Add(GetFormattedValue(val))
            currentColumn += 1
        End If
    End Sub

    Protected Sub AddNumericValue(ByRef currentColumn As Integer, ByVal Value As Double, ByVal Parser As Parser, ByVal contents As Content(), res As List(Of Column))
        If contents.Select(Function(c) c.Exclude).Contains(True) = False Then
            Dim val As Double = 0
            Parser.SetVariable("V", Value)
            ' Only the first non-empty formula in the group is evaluated; formulas on later
            ' members are ignored.
            Dim txt As String = contents.Where(Function(c) c.Formula <> "").Select(Function(c) c.Formula).FirstOrDefault
            If txt <> "" Then
                val = Parser.SimplifyDouble(txt)
            Else
                val = Value
            End If
            res(currentColumn).Items.Add(GetFormattedValue(val))
            currentColumn += 1
        End If
    End Sub

    ''' <summary>
    ''' Unlike the Add helpers, this ignores Exclude and sets V only when a formula is present, so
    ''' callers must check inclusion themselves.
    ''' </summary>
    Protected Function GetDoubleValue(ByRef parser As Parser, ByVal Value As Double, Cont As Content) As Double
        If Cont.Formula <> "" Then
            parser.SetVariable("V", Value)
            Value = parser.SimplifyDouble(Cont.Formula)
        End If
        Return Value
    End Function

    ''' <summary>
    ''' A single header string is wrapped as a one-line header.
    ''' </summary>
    Protected Function AddCalculatedColumn(Input As IEnumerable(Of Double), Header As String, Parser As Parser, Content As Content, res As List(Of Column)) As Column
        Return AddCalculatedColumn(Input, {Header}, Parser, Content, res)
    End Function

    Protected Function AddCalculatedColumn(Input As IEnumerable(Of Double), headerLines As IEnumerable(Of String), Parser As Parser, Content As Content, res As List(Of Column)) As Column
        ' An excluded item yields Nothing, so nothing is appended and the caller receives Nothing.
        Dim ret = GetCalculatedColumn(Input, headerLines, Parser, Content)
        If ret IsNot Nothing Then
            res.Add(ret)
        End If
        Return ret
    End Function

    Protected Function GetCalculatedColumn(Input As IEnumerable(Of Double), Header As String, Parser As Parser, Content As Content) As Column
        Return GetCalculatedColumn(Input, {Header}, Parser, Content)
    End Function

    Protected Function GetCalculatedColumn(Input As IEnumerable(Of Double), headerLines As IEnumerable(Of String), Parser As Parser, Content As Content) As Column
        If Content.Exclude = True Then
            Return Nothing
        End If
        ' Whether a formula exists is decided once, before the loop, rather than per value.
        Dim useCalc As Boolean = String.IsNullOrEmpty(Content.Formula) = False
        Dim Column As New Column(headerLines)
        For Each d In Input
            If useCalc = True Then
                Parser.SetVariable("V", d)
                ' Reassigning the loop variable changes only the value formatted below, not the
                ' input sequence.
                d = Parser.SimplifyDouble(Content.Formula)
            End If
            Column.Items.Add(GetFormattedValue(d))
        Next
        Return Column
    End Function



    Public MustOverride ReadOnly Property Description As String Implements LanteTix_SDK.Interfaces.ITool.Description

    Public MustOverride ReadOnly Property Name As String Implements LanteTix_SDK.Interfaces.ITool.Name

    Public Enum ContentType
        Text
        Numeric
        NumericNonEdit
        Invisible
        Separator
        Label
    End Enum

    Public MustOverride ReadOnly Property IsUsableFromInterface As Boolean

    Public Class ContentCollection
        Inherits ObjectModel.Collection(Of Content)
        ''' <summary>
        ''' Matching by Identifier is a linear scan; with duplicate identifiers the indexer returns
        ''' the first match.
        ''' </summary>
        Public Function Contains(ByVal Identifier As String) As Boolean
            Return Me.Where(Function(c) c.Identifier = Identifier).Count > 0
        End Function

        Default Public ReadOnly Property Item(ByVal Identifier As String) As Content
            Get
                ' Returns Nothing when no item has the identifier.
                Return Me.Where(Function(c) c.Identifier = Identifier).FirstOrDefault
            End Get
        End Property

        Overloads Sub Add(ByVal Name As String, ByVal Type As ContentType)
            Dim r As New Content(Name, Type)
            Me.Add(r)
        End Sub

        Overloads Sub Add(ByVal Name As String, ByVal Type As ContentType, ByVal Identifier As String)
            Dim c As New Content(Name, Type, Identifier)
            Me.Add(c)
        End Sub

        ''' <summary>
        ''' Unknown identifiers count as not included, so callers need not check Contains first.
        ''' </summary>
        Public Function DoInclude(ByVal Identifier As String) As Boolean
            Dim c As Content = Me.Item(Identifier)
            If c Is Nothing Then Return False
            If c.Exclude = True Then Return False
            Return True
        End Function
    End Class

    Public Class Content
        Private distinguishedField As Boolean = False

        Public Property Name As String
        Public Property Type As ContentType
        Public Property Formula As String
        Public Property Exclude As Boolean
        Public Property Identifier As String

        Public Property IsDistinguished As Boolean
            Get
                ' OrElse binds looser than AndAlso, so the result is the stored flag or a name
                ' beginning with "All " (case-sensitive). Setting the property to False therefore
                ' cannot clear the name-based case.
                Return distinguishedField OrElse String.IsNullOrEmpty(Name) = False AndAlso Name.StartsWith("All ")
            End Get
            Set(value As Boolean)
                distinguishedField = value
            End Set
        End Property
        Public Sub New(ByVal Name As String, ByVal Type As ContentType, ByVal Identifier As String)
            Me.Name = Name
            Me.Type = Type
            Me.Formula = ""
            Me.Exclude = False
            Me.Identifier = Identifier
            Me.IsDistinguished = False
        End Sub
        ''' <summary>
        ''' Without an explicit identifier, the display name doubles as the lookup key.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal Type As ContentType)
            Me.Identifier = Name
            Me.Name = Name
            Me.Type = Type
            Me.Formula = ""
            Me.Exclude = False
            Me.IsDistinguished = False
        End Sub

        Public Shared Function GetSeparator() As Content
            ' A fresh GUID as name and identifier keeps each separator distinct from every other
            ' item in identifier lookups.
            Dim c As New Content(Guid.NewGuid.ToString, ContentType.Separator)
            Return c
        End Function
    End Class

    ''' <summary>
    ''' Retrieves addtional information about the exported data
    ''' </summary>
    Public Function GetAdditionalInformation() As Dictionary(Of String, String) Implements LanteTix_SDK.Interfaces.ITool.GetAdditionalInformation
        ' Each call returns a new empty dictionary; the base adds no entries.
        Return New Dictionary(Of String, String)
    End Function

    ''' <summary>
    ''' Derived exporters override this together with GetColumnsMultiFile when they produce one
    ''' column list per file.
    ''' </summary>
    Public Overridable ReadOnly Property SupportsMultiFileExport As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overridable Function GetColumnsMultiFile(Data As Object, Contents As ContentCollection) As List(Of List(Of Column))
        ' The base returns Nothing, so it must only be called when SupportsMultiFileExport is
        ' True.
        Return Nothing
    End Function

    Public Function CompareTo(other As ExporterBase) As Integer Implements IComparable(Of ExporterBase).CompareTo
        ' Orders exporters ascending by SortIndex; passing Nothing for other throws
        ' NullReferenceException.
        Return SortIndex.CompareTo(other.SortIndex)
    End Function

    Public MustOverride ReadOnly Property SortIndex As Integer Implements LanteTix_SDK.Interfaces.IOrdered.SortIndex

    ''' <summary>
    ''' Called when exporter is instantiated and all meta data (display name, description, sort order) is available
    ''' </summary>
    ''' <param name="sender">The exporter that is being initialized</param>
    ''' <param name="e">There are no arguments for this event</param>
    Public Overridable Sub OnInitialized(sender As Object, e As EventArgs)

    End Sub
End Class
