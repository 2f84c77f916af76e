' Lets the user choose the number style of axis tick labels with radio buttons, and copies that
' choice between the control and an Axis. SetFrom and SetToAxis both go through the
' TickLabelFormat property, which maps the checked button to a NumberFormatStyles value and back.
Imports prilarix.Tools.GeneralTools

Namespace UserInterface.Forms.AxisLayout
Friend Class TickLabelFormatControl
    
    Public Sub New() 
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        rbExponential.Checked = True
    End Sub

    Public Property TickLabelFormat As NumberFormatStyles
        Get
            ' Scientific is tested first. Any state other than Scientific or Exponential,
            ' including the Engineering button or no button checked, reads as Suffix.
            If rbScientific.Checked Then Return NumberFormatStyles.Scientific
            If rbExponential.Checked Then Return NumberFormatStyles.Exponential

            Return NumberFormatStyles.Suffix
        End Get
        Set(value As NumberFormatStyles)
            Select Case value
                Case NumberFormatStyles.Scientific
                    rbScientific.Checked = True
                Case NumberFormatStyles.Exponential
                    rbExponential.Checked = True
                ' Suffix and any other value check the Engineering button. A value other than
                ' Scientific, Exponential or Suffix therefore reads back as Suffix.
                Case Else
                    rbEngineering.Checked = True
            End Select
        End Set
    End Property

    Public Sub SetFrom(axis As Axis)
        TickLabelFormat = axis.AxisNumberStyle
    End Sub

    Public Sub SetToAxis(axis As Axis)
        axis.AxisNumberStyle = TickLabelFormat
    End Sub


    Protected Overrides Sub SetBoundsCore(x As Integer, y As Integer, width As Integer, height As Integer, specified As BoundsSpecified)
        ' Whatever height the designer or layout asks for, the control stays one radio button
        ' tall.
        height = rbScientific.PreferredSize.Height
        MyBase.SetBoundsCore(x, y, width, height, specified)
    End Sub
End Class
End Namespace
