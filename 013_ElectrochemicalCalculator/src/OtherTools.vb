Public Module OtherTools
    ''' <summary>
    ''' Every control below ctrl, children before their own descendants.
    ''' </summary>
    Public Function GetAllChildControls(ctrl As Control) As List(Of Control)
        Dim all As New List(Of Control)
        For Each child As Control In ctrl.Controls
            all.Add(child)
            all.AddRange(GetAllChildControls(child))
        Next
        Return all
    End Function

    ''' <summary>
    ''' Text of a result value: five significant digits, exponent form for very large or small values.
    ''' </summary>
    Public Function GetNumberFormatted(value As Double) As String
        Return value.ToString("G5")
    End Function
End Module
