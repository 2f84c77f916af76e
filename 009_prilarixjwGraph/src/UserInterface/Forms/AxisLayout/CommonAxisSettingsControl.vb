' Shows five on/off axis drawing options as check boxes, one per property: gridlines, origin line,
' ticks, tick labels and drawing the axis as an arrow. SetFrom copies the axis values into the
' boxes and SetToAxis copies them back. The control keeps no other state, so these two calls are
' the whole exchange with an axis.
Namespace UserInterface.Forms.AxisLayout
Friend Class CommonAxisSettingsControl

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub


    Public Property DrawTicks As Boolean
        Get
            Return cbDrawTicks.Checked
        End Get
        Set(value As Boolean)
            cbDrawTicks.Checked = value
        End Set
    End Property

    Public Property DrawTickLabels As Boolean
        Get
            Return cbDrawTickLabels.Checked
        End Get
        Set(value As Boolean)
            cbDrawTickLabels.Checked = value
        End Set
    End Property

    Public Property DrawAsArrow As Boolean
        Get
            Return cbDrawAsArrow.Checked
        End Get
        Set(value As Boolean)
            cbDrawAsArrow.Checked = value
        End Set
    End Property


    Public Property ShowGridlines As Boolean
        Get
            Return cbGridlines.Checked
        End Get
        Set(value As Boolean)
            cbGridlines.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by the check box named for origin lines and mapped to Axis.ShowOrigin in SetFrom and
    ''' SetToAxis.
    ''' </summary>
    Public Property ShowOriginline As Boolean
        Get
            Return cbOriginLines.Checked
        End Get
        Set(value As Boolean)
            cbOriginLines.Checked = value
        End Set
    End Property

    Public Sub SetFrom(axis As Axis)
        ShowGridlines = axis.ShowGridlines
        ShowOriginline = axis.ShowOrigin
        DrawTicks = axis.DrawTicks
        DrawTickLabels = axis.DrawTickLabels
        DrawAsArrow = axis.DrawAsArrow
    End Sub

    ''' <summary>
    ''' The control keeps no reference to the axis, so the target must be passed in again here.
    ''' </summary>
    Public Sub SetToAxis(axis As Axis)
        axis.ShowGridlines = ShowGridlines
        axis.ShowOrigin = ShowOriginline
        axis.DrawTicks = DrawTicks
        axis.DrawTickLabels = DrawTickLabels
        axis.DrawAsArrow = DrawAsArrow
    End Sub
End Class
End Namespace
