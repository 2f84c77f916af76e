' A designer that lets a control be moved and resized only at its left and right edges, so its
' height stays fixed.
Imports System.Windows.Forms.Design

Namespace GeneralTools
Public Class FixedHeightControlDesigner : Inherits ControlDesigner


    Public Overrides ReadOnly Property SelectionRules As System.Windows.Forms.Design.SelectionRules
        Get
            Return System.Windows.Forms.Design.SelectionRules.Moveable Or System.Windows.Forms.Design.SelectionRules.LeftSizeable Or System.Windows.Forms.Design.SelectionRules.RightSizeable
        End Get
    End Property

    Public Sub New()
        AutoResizeHandles = True
    End Sub
End Class
End Namespace
