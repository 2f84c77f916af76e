' Reads INI-style text from a stream or text reader into a list of named sections, each holding
' its key/value pairs in file order. The stream and reader constructors first run the shared Parse
' and then hand the result to the constructor taking sections, which copies it. Parse walks the
' lines once and flushes the current section whenever a new header or the end of input is reached.
' Lookups are linear scans that return every match, since duplicate section names and duplicate
' keys are both kept.
Imports System.IO

Namespace FileHandling.InifileHandling
Public Class IniFile2
#Region "Member fields"
    Private _Sections As IReadOnlyCollection(Of IniFileSection)
#End Region
#Region "Constructors"
    Public Sub New(input As Stream)
        Me.New(Parse(input))
    End Sub
    Public Sub New(sections As IEnumerable(Of IniFileSection))
        ' Copies the sequence, so later changes to the caller's collection don't reach this
        ' instance.
        Me._Sections = New List(Of IniFileSection)(sections)
    End Sub
    Public Sub New(input As TextReader)
        Me.New(Parse(input))
    End Sub
#End Region
#Region "Properties"
    Public ReadOnly Property Sections As IReadOnlyCollection(Of IniFileSection)
        Get
            Return Me._Sections
        End Get
    End Property
#End Region
#Region "Public methods"
    ''' <summary>
    ''' Returns every section whose name equals name, in file order, or an empty list when none
    ''' match.
    ''' </summary>
    Public Function GetSections(name As String) As IReadOnlyCollection(Of IniFileSection)
        Dim returnList As New List(Of IniFileSection)
        For Each isf As IniFileSection In Sections
            If isf.Name = name Then
                returnList.Add(isf)
            End If
        Next
        Return returnList
    End Function
#End Region
#Region "Private methods"
    Private Shared Function Parse(input As Stream) As IReadOnlyCollection(Of IniFileSection)
        ' Disposing this reader at the end of the Using also closes the stream passed in.
        Using reader As New StreamReader(input)
            Return Parse(reader)
        End Using
    End Function
    Private Shared Function Parse(input As TextReader) As IReadOnlyCollection(Of IniFileSection)
        ' Stays Nothing until the first bracket header, so key lines before any section are
        ' discarded.
        Dim section As String = Nothing
        Dim keys As New List(Of IniFileKey)()
        Dim sections As New List(Of IniFileSection)()
        Dim line As String = String.Empty
        Dim keySeparator As String() = New String() {"="}
        Dim cols As String()
        While True
            line = input.ReadLine()
            If line Is Nothing Then
                ' Flushes the last open section; a section with no keys is still added.
                If Not String.IsNullOrEmpty(section) Then
                    sections.Add(New IniFileSection(section, keys))
                End If
                Exit While
            End If
            line = line.Trim()
            If String.IsNullOrEmpty(line) Then
                Continue While
            End If
            If line.StartsWith("#") Then
                Continue While
            End If
            ' Length > 2 rejects "[]", so an empty name never starts a section; such a line falls
            ' through as a key line without "=" and is dropped.
            If (line.Length > 2) AndAlso line.StartsWith("[") AndAlso line.EndsWith("]") Then
                If Not String.IsNullOrEmpty(section) Then
                    sections.Add(New IniFileSection(section, keys))
                End If
                ' Reusing the list is possible because IniFileSection copies it in its
                ' constructor.
                keys.Clear()
                section = line.Substring(1, line.Length - 2)
            ElseIf Not String.IsNullOrEmpty(section) Then
                ' Limit 2 splits only at the first "=", so "a=b=c" gives key "a" and value "b=c";
                ' the parts are not trimmed, so "a = b" yields key "a " and value " b".
                cols = line.Split(keySeparator, 2, StringSplitOptions.None)
                If cols.Length = 2 Then
                    ' Lines without "=", or with an empty key such as "=x", are ignored.
                    If cols(0).Length > 0 Then
                        keys.Add(New IniFileKey(cols(0), cols(1)))
                    End If
                End If
            End If
        End While
        Return sections
    End Function
#End Region
End Class
Public Class IniFileKey
#Region "Properties"
    Public ReadOnly Property Key As String
        Get
            Return Me._Key
        End Get
    End Property
    Private _Key As String

    Public ReadOnly Property Value As String
        Get
            Return Me._Value
        End Get
    End Property
    Private _Value As String
#End Region
#Region "Constructors"
    Public Sub New(key As String, value As String)
        Me._Key = key
        Me._Value = value
    End Sub
#End Region
End Class
Public Class IniFileSection
#Region "Member fields"
    Private ReadOnly keysf As List(Of IniFileKey)
#End Region
#Region "Constructors"
    Public Sub New(name As String, keys As IEnumerable(Of IniFileKey))
        Me.keysf = New List(Of IniFileKey)(keys)
        Me._Name = name
    End Sub
#End Region
#Region "Properties"
    Public ReadOnly Property Name As String
        Get
            Return Me._Name
        End Get
    End Property
    Private _Name As String

    Public ReadOnly Property Keys As IReadOnlyCollection(Of IniFileKey)
        Get
            Return Me.keysf
        End Get
    End Property
#End Region
#Region "Public methods"
    ''' <summary>
    ''' Collects all values of a repeated key in file order.
    ''' </summary>
    Public Function GetValues(key As String) As IReadOnlyCollection(Of String)
        Dim returnList As New List(Of String)
        For Each ifk As IniFileKey In keysf
            If ifk.Key = key Then
                returnList.Add(ifk.Value)
            End If
        Next
        Return returnList
    End Function
    Public Function TryGetDouble(key As String, culture As Globalization.CultureInfo, ByRef value As Double) As Boolean
        Dim strValues As IReadOnlyCollection(Of String) = GetValues(key)
        If strValues.Count = 0 Then
            Return False
        Else
            ' Only the first matching value is parsed; culture decides the decimal separator, so
            ' "1,5" reads as 1.5 under a comma-decimal culture.
            Return Double.TryParse(strValues(0), Globalization.NumberStyles.Float, culture, value)
        End If
    End Function
#End Region
End Class
End Namespace
