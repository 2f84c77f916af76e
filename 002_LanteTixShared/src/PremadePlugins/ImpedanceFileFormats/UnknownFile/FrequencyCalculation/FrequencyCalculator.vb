' Base for tools that derive a frequency from the columns a user has assigned roles to. Each
' subclass names the roles it needs and computes the frequency from their values.
' GetConverterFromRoles walks the fixed tool list and returns the first tool whose required roles
' are all present, or Nothing if none fits; tools order among themselves by SortIndex.
Imports LanteTix_SDK.Interfaces

Namespace PremadePlugins.ImpedanceFileFormats.UnknownFile.FrequencyCalculation

Public MustInherit Class FrequencyCalculator
    Implements ITool
    Implements IOrdered
    Implements IComparable(Of FrequencyCalculator)

    Public MustOverride ReadOnly Property RequiredInformation As String()

    Public MustOverride ReadOnly Property Description As String Implements ITool.Description

    Public MustOverride ReadOnly Property Name As String Implements ITool.Name

    Public MustOverride Function GetFrequency(Information As Double()) As Double

    Public MustOverride ReadOnly Property SortIndex As Integer Implements IOrdered.SortIndex

    Public Function GetAdditionalInformation() As Dictionary(Of String, String) Implements ITool.GetAdditionalInformation
        Return New Dictionary(Of String, String)
    End Function

    Public Function CompareTo(other As FrequencyCalculator) As Integer Implements IComparable(Of FrequencyCalculator).CompareTo
        Return SortIndex.CompareTo(other.SortIndex)
    End Function

    Public Shared Function GetConversionTools() As FrequencyCalculator()
        Return {New FromFrequency, New FromAngFrequency}
    End Function

    ''' <summary>
    ''' Selection follows the order of the GetConversionTools array, not SortIndex, so the earlier
    ''' tool wins whenever the roles satisfy several.
    ''' </summary>
    Public Shared Function GetConverterFromRoles(Roles As String()) As FrequencyCalculator
        Dim Setters = GetConversionTools()
        Dim BestOption As FrequencyCalculator = Nothing
        For i = 0 To Setters.Count - 1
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
        Next
        Return BestOption
    End Function

    Public Sub New()
        Dim e As New EventArgs
        ' Runs from the base constructor, before a subclass's own field initializers, so an
        ' override cannot rely on those fields yet.
        OnInitialized(Me, e)
    End Sub

    Public Overridable Sub OnInitialized(sender As Object, e As EventArgs)

    End Sub
End Class
End Namespace
