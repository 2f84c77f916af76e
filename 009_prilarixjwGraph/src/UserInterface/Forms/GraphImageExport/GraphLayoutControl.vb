' Exposes the graph image export layout options (legend, background override and scaling) as
' properties that read and write designer controls directly, so the control keeps no state of its
' own. Two change handlers enable a dependent input only while its governing option is selected.
Namespace UserInterface.Forms.GraphImageExport
Friend Class GraphLayoutControl

    Public Sub New()
        InitializeComponent()
        ' The CheckedChanged handler runs only when the value changes, so the colour picker's
        ' enabled state is matched to the checkbox's initial value here.
        GraphOverrideBackColor.Enabled = cbClearBack.Checked
    End Sub

    Public Property ShowLegend As Boolean
        Get
            Return cbShowLegend.Checked
        End Get
        Set(value As Boolean)
            cbShowLegend.Checked = value
        End Set
    End Property
    Public Property KeepLegendOpen As Boolean
        Get
            Return cbForceLegend.Checked
        End Get
        Set(value As Boolean)
            cbForceLegend.Checked = value
        End Set
    End Property
    ''' <summary>
    ''' Setting this raises cbClearBack's CheckedChanged when the value changes, which also enables
    ''' or disables the colour picker.
    ''' </summary>
    Public Property ChangeBackground As Boolean
        Get
            Return cbClearBack.Checked
        End Get
        Set(value As Boolean)
            cbClearBack.Checked = value
        End Set
    End Property

    Public Property OverrideColor As Color
        Get
            Return GraphOverrideBackColor.SelectedColor
        End Get
        Set(value As Color)
            GraphOverrideBackColor.SelectedColor = value
        End Set
    End Property

    Public Property UseFixedScaling As Boolean
        Get
            Return rbScaleFixed.Checked
        End Get
        Set(value As Boolean)
            rbScaleFixed.Checked = value
        End Set
    End Property
    Public Property FixedScalingFactor As Double
        Get
            Return numFixedScale.Value
        End Get
        Set(value As Double)
            numFixedScale.Value = value
        End Set
    End Property
    Public Property ScaleGraphElements As Boolean
        Get
            Return cbScaleElements.Checked
        End Get
        Set(value As Boolean)
            cbScaleElements.Checked = value
        End Set
    End Property
    Public Property OnlyScaleUp As Boolean
        Get
            Return cbScaleOnlyUp.Checked
        End Get
        Set(value As Boolean)
            cbScaleOnlyUp.Checked = value
        End Set
    End Property

    Private Sub rbScaleBySize_CheckedChanged(sender As Object, e As EventArgs) Handles rbScaleBySize.CheckedChanged
        ' Reads rbScaleFixed rather than the sender, so the factor box is editable only while
        ' fixed scaling is chosen.
        numFixedScale.Enabled = rbScaleFixed.Checked
    End Sub
    Private Sub cbClearBack_CheckedChanged(sender As Object, e As EventArgs) Handles cbClearBack.CheckedChanged
        GraphOverrideBackColor.Enabled = cbClearBack.Checked
    End Sub
End Class
End Namespace
