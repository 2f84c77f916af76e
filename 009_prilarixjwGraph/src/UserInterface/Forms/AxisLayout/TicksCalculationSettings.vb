' Edits how an Axis places its ticks: either by a count of major ticks, or by a tick distance
' measured from a start value, plus a minor tick count in both modes. SetFrom loads the axis
' values into the inputs and SetToAxis writes them back. The radio buttons' CheckedChanged handler
' enables only the inputs that belong to the chosen mode.
Namespace UserInterface.Forms.AxisLayout
Friend Class TicksCalculationSettings
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        rbByTickCount.Checked = True
        ' The handlers are attached after the default is set, so this first state change raises no
        ' event. UpdateEnabled must be called directly here.
        UpdateEnabled()

        AddHandler rbByTickCount.CheckedChanged, AddressOf HandleRbChanged
        AddHandler rbByTickDistance.CheckedChanged, AddressOf HandleRbChanged
    End Sub

    Private Sub HandleRbChanged(sender As Object, e As EventArgs)
        Dim rb = TryCast(sender, RadioButton)
        ' Switching modes raises CheckedChanged on both buttons, once as one is unchecked and once
        ' as the other is checked. Filtering on Checked runs UpdateEnabled only once per switch.
        If rb IsNot Nothing AndAlso rb.Checked Then UpdateEnabled()
    End Sub

    Public Property CalculationMode As Axis.TickCalculationModes
        Get
            If rbByTickCount.Checked Then Return Axis.TickCalculationModes.NumberOfTicks

            Return Axis.TickCalculationModes.TickDistance
        End Get
        Set(value As Axis.TickCalculationModes)
            ' Any mode other than NumberOfTicks selects the distance button, and the getter then
            ' reports TickDistance.
            Select Case value
                Case Axis.TickCalculationModes.NumberOfTicks
                    rbByTickCount.Checked = True
                Case Else
                    rbByTickDistance.Checked = True
            End Select
        End Set
    End Property
    Public Property MinorTickCount As Integer
        Get
            Return CInt(NumMinorTicks.Value)
        End Get
        Set(ByVal Value As Integer)
            NumMinorTicks.Value = Value
        End Set
    End Property
    Public Property MajorTickCount As Integer
        Get
            Return CInt(numMajorTicks.Value)
        End Get
        Set(ByVal Value As Integer)
            numMajorTicks.Value = Value
        End Set
    End Property
    Public Property TickRoot As Double
        Get
            Return numTickRoot.Value
        End Get
        Set(ByVal Value As Double)
            numTickRoot.Value = Value
        End Set
    End Property

    Public Property TickDistance As Double
        Get
            Return numTickDistance.Value
        End Get
        Set(ByVal Value As Double)
            numTickDistance.Value = Value
        End Set
    End Property

    Public Sub SetFrom(axis As Axis)
        MajorTickCount = axis.nTicks
        MinorTickCount = axis.nMinorTicks
        TickDistance = axis.TickDistance
        TickRoot = axis.TickDistanceStart
        ' The mode is set last. Any handler it fires only changes which inputs are enabled, so the
        ' values loaded above are unaffected.
        CalculationMode = axis.TickCalculationMode
    End Sub

    Public Sub SetToAxis(axis As Axis)
        ' Every value is written whatever the mode, so inputs that are disabled still overwrite
        ' the axis's stored count or distance.
        axis.nTicks = MajorTickCount
        axis.nMinorTicks = MinorTickCount
        axis.TickDistance = TickDistance
        axis.TickDistanceStart = TickRoot
        axis.TickCalculationMode = CalculationMode
    End Sub

    ''' <summary>
    ''' The minor tick count is never disabled, because both modes use it.
    ''' </summary>
    Private Sub UpdateEnabled()
        numMajorTicks.Enabled = rbByTickCount.Checked
        numTickDistance.Enabled = rbByTickDistance.Checked
        numTickRoot.Enabled = rbByTickDistance.Checked
    End Sub
End Class
End Namespace
