Namespace UserInterface
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColorEditor
    Inherits System.Windows.Forms.UserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ColorButton1 = New prilarix.jwGraph.UserInterface.ColorButton()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ColorButton1
        '
        Me.ColorButton1.Alpha = CType(100, Byte)
        Me.ColorButton1.BackColor = System.Drawing.Color.White
        Me.ColorButton1.Dock = System.Windows.Forms.DockStyle.Left
        Me.ColorButton1.DrawAsFlat = False
        Me.ColorButton1.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.ColorButton1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ColorButton1.Location = New System.Drawing.Point(0, 0)
        Me.ColorButton1.Name = "ColorButton1"
        Me.ColorButton1.Padding = New System.Windows.Forms.Padding(3)
        Me.ColorButton1.SelectedColor = System.Drawing.Color.Blue
        Me.ColorButton1.Size = New System.Drawing.Size(41, 25)
        Me.ColorButton1.TabIndex = 0
        Me.ColorButton1.Text = "ColorButton1"
        Me.ColorButton1.UseVisualStyleBackColor = False
        '
        'TrackBar1
        '
        Me.TrackBar1.AutoSize = False
        Me.TrackBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TrackBar1.Location = New System.Drawing.Point(41, 0)
        Me.TrackBar1.Maximum = 255
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(103, 25)
        Me.TrackBar1.TabIndex = 1
        Me.TrackBar1.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'ColorEditor
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.TrackBar1)
        Me.Controls.Add(Me.ColorButton1)
        Me.Name = "ColorEditor"
        Me.Size = New System.Drawing.Size(144, 25)
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents ColorButton1 As ColorButton
    Private WithEvents TrackBar1 As System.Windows.Forms.TrackBar
End Class
End Namespace
