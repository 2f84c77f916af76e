' Designer for jwDropDown that allows moving and sizing only from the left and right edges,
' matching the control's fixed, font-derived height.
Imports System.Windows.Forms.Design
Imports System.Windows.Forms.Design.Behavior

Namespace GeneralTools.jwDropDown
Public Class jwDropDownDesigner
    Inherits ControlDesigner

    Public Sub New()
        Me.AutoResizeHandles = True
    End Sub

    Public Overrides ReadOnly Property SelectionRules As System.Windows.Forms.Design.SelectionRules
        Get
            ' Top and bottom sizing are left out.
            Return ((System.Windows.Forms.Design.SelectionRules.Moveable Or System.Windows.Forms.Design.SelectionRules.LeftSizeable) _
              Or System.Windows.Forms.Design.SelectionRules.RightSizeable)
        End Get
    End Property
End Class
End Namespace
