''' <summary>
''' Recursively gathers every descendant control, at any depth, whose runtime type exactly matches
''' the given type.
''' </summary>
Public Module Helpers
    Public Function AllChildControls(ByVal control As Control, ByVal type As Type) As IEnumerable(Of Control)
        Dim controls = control.Controls.Cast(Of Control)()
        ' Deeper descendants come before direct children, and the exact type check excludes
        ' subclasses of the given type.
        Return controls.SelectMany(Function(ctrl) AllChildControls(ctrl, type)).Concat(controls).Where(Function(c) c.GetType = type)
    End Function
End Module
