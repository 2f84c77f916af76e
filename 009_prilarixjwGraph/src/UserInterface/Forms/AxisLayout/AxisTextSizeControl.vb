' Edits the font sizes of an axis title and its labels through two numeric inputs. SetFrom copies
' the current sizes in, and SetToAxis builds new fonts. The control's height always follows the
' label input's preferred height.
Namespace UserInterface.Forms.AxisLayout
Friend Class AxisTextSizeControl

    Public Sub New()
        InitializeComponent()
        ' SetBoundsCore replaces this value, so the actual height follows the input's preferred
        ' height.
        Me.Height = 28
    End Sub

    Public Property TitleSize() As Single
        Get
            Return Me.numTitleSize.Value
        End Get
        Set(ByVal value As Single)
            Me.numTitleSize.Value = value
        End Set
    End Property

    Public Property LabelSize() As Single
        Get
            Return Me.numLabelSize.Value
        End Get
        Set(ByVal value As Single)
            Me.numLabelSize.Value = value
        End Set
    End Property

    Public Sub SetFrom(ByVal axis As Axis)
        Me.TitleSize = axis.TitleFont.Size
        Me.LabelSize = axis.LabelFont.Size
    End Sub

    Public Sub SetToAxis(ByVal axis As Axis)
        ' Only the size changes, because the new font keeps the old font's family and style.
        axis.TitleFont = New Font(axis.TitleFont.FontFamily, Me.TitleSize, axis.TitleFont.Style)
        axis.LabelFont = New Font(axis.LabelFont.FontFamily, Me.LabelSize, axis.LabelFont.Style)
    End Sub

    Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As System.Windows.Forms.BoundsSpecified)
        ' Every bounds change, from layout or code, resets the height, so only the width can
        ' change.
        height = numLabelSize.PreferredHeight
        MyBase.SetBoundsCore(x, y, width, height, specified)
    End Sub
End Class
End Namespace
