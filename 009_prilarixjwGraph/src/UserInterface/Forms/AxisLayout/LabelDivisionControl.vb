' Edits an axis's DivideByFactor through a single numeric box that SetFrom fills and SetToAxis
' reads back. The control's height stays that of the box.
Imports System.ComponentModel
Imports prilarix.Tools.Controls

Namespace UserInterface.Forms.AxisLayout
<Designer(GetType(FixedHeightDesigner))>
Friend Class LabelDivisionControl

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    Public Property DivideBy As Double
        Get
            Return numDivideBy.Value
        End Get
        Set(value As Double)
            numDivideBy.Value = value
        End Set
    End Property

    Public Sub SetFrom(axis As Axis)
        DivideBy = axis.DivideByFactor
    End Sub

    Public Sub SetToAxis(axis As Axis)
        axis.DivideByFactor = DivideBy
    End Sub

    Protected Overrides Sub SetBoundsCore(x As Integer, y As Integer, width As Integer, height As Integer, specified As BoundsSpecified)
        ' The requested height is ignored, so layout can only change the width.
        height = numDivideBy.PreferredHeight
        MyBase.SetBoundsCore(x, y, width, height, specified)
    End Sub
End Class
End Namespace
