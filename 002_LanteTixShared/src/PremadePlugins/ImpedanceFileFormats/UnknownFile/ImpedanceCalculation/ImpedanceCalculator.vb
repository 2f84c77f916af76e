' Base for tools that turn the values of role-tagged columns into a complex impedance at a given
' frequency. Subclasses declare their required roles, whether they need the cell constant, and how
' a column's text becomes numbers. GetConverterFromRoles picks the first tool in the fixed list
' whose needs are met. Area and Thickness are stored on each tool instance for subclasses that use
' them, and ResultsInEpsOnlySpectrum flags tools whose output is a permittivity-only spectrum.
Imports quasaNia.telnoVan.ComplexNumbers
Imports quasaNia.GeneralTools.modGeneralTools
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Interfaces

Namespace PremadePlugins.ImpedanceFileFormats.UnknownFile.ImpedanceCalculation
Public MustInherit Class ImpedanceCalculator
    Implements ITool
    Implements IOrdered
    Implements IComparable(Of ImpedanceCalculator)

    Public MustOverride ReadOnly Property RequiredInformation As String()

    Public MustOverride Function GetImpedance(Frequency As Double, Information As Double()) As Complex

    Public MustOverride ReadOnly Property Description As String Implements ITool.Description

    Public MustOverride ReadOnly Property Name As String Implements ITool.Name

    Public MustOverride ReadOnly Property SortIndex As Integer Implements IOrdered.SortIndex

    Public Function GetAdditionalInformation() As Dictionary(Of String, String) Implements ITool.GetAdditionalInformation
        Return New Dictionary(Of String, String)
    End Function

    Public Function CompareTo(other As ImpedanceCalculator) As Integer Implements IComparable(Of ImpedanceCalculator).CompareTo
        Return SortIndex.CompareTo(other.SortIndex)
    End Function

    Public Shared Function GetConversionTools() As ImpedanceCalculator()
        Return {New clsImpedanceDirect, New clsFromCapacitance, New clsFromNegativeZImag, New clsFromZAbsAndPA, New clsImpedanceComplex, New clsAdmittanceDirect, New clsAdmittanceNegative, New clsFromCpRp, New clsFromZp, New clsFromZAbsAndPArad, New clsFromEps, New clsFromEpsToEpsOnly, New clsFromModulusToEpsOnly}
    End Function

    ''' <summary>
    ''' A tool that needs the cell constant is skipped unless HasCellConstant is true. Among the
    ''' rest, the first in GetConversionTools order whose roles all appear in Roles wins, and
    ''' Nothing means no tool fits.
    ''' </summary>
    Public Shared Function GetConverterFromRoles(Roles() As String, HasCellConstant As Boolean) As ImpedanceCalculator
        Dim Setters = GetConversionTools()
        Dim BestOption As ImpedanceCalculator = Nothing
        For i = 0 To Setters.Count - 1
            If (Not Setters(i).NeedsCellConstant) OrElse HasCellConstant Then
                Dim ok = True
                For Each s In Setters(i).RequiredInformation
                    If Not Roles.Contains(s) Then
                        ok = False
                        Exit For
                    End If
                Next
                If ok Then
                    BestOption = Setters(i)
                    Exit For
                End If
            End If
        Next
        Return BestOption
    End Function

    Public Sub New()
        Dim e As New EventArgs
        ' Called from the base constructor, so overrides run before the subclass's field
        ' initializers.
        OnInitialized(Me, e)
    End Sub

    Public Overridable Sub OnInitialized(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' By default one column yields one number; overrides may return several values, and
    ''' RequiredInformationCount can then be overridden to differ from the number of roles.
    ''' </summary>
    Public Overridable Function GetInformationFromColumn(Value As String) As List(Of Double)
        Return New List(Of Double) From {Value.GetNumericValueAdvanced}
    End Function

    Public Overridable Function CheckColumnOK(Value As String) As Boolean
        Return Value.TryGetNumericValueAdvanced(0.0)
    End Function

    Public Overridable ReadOnly Property RequiredInformationCount As Integer
        Get
            Return RequiredInformation.Count
        End Get
    End Property

    Public Overridable ReadOnly Property NeedsCellConstant As Boolean
        Get
            Return False
        End Get
    End Property

    Public Property Area As Double

    Public Property Thickness As Double

    Public Overridable ReadOnly Property ResultsInEpsOnlySpectrum As Boolean
        Get
            Return False
        End Get
    End Property
End Class
End Namespace
