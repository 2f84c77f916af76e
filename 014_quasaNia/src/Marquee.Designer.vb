<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Marquee
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.components = New System.ComponentModel.Container()
        Me.lblMarqueeText = New System.Windows.Forms.Label()
        Me.tmrMove = New System.Windows.Forms.Timer(Me.components)
        Me.tmrFlash = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'lblMarqueeText
        '
        Me.lblMarqueeText.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblMarqueeText.AutoSize = True
        Me.lblMarqueeText.Location = New System.Drawing.Point(0, 1)
        Me.lblMarqueeText.Name = "lblMarqueeText"
        Me.lblMarqueeText.Size = New System.Drawing.Size(31, 13)
        Me.lblMarqueeText.TabIndex = 0
        Me.lblMarqueeText.Text = "Hallo"
        Me.lblMarqueeText.Visible = False
        '
        'tmrMove
        '
        Me.tmrMove.Interval = 10
        '
        'tmrFlash
        '
        Me.tmrFlash.Interval = 125
        '
        'Marquee
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblMarqueeText)
        Me.Name = "Marquee"
        Me.Size = New System.Drawing.Size(150, 14)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblMarqueeText As System.Windows.Forms.Label
    Friend WithEvents tmrMove As System.Windows.Forms.Timer
    Friend WithEvents tmrFlash As System.Windows.Forms.Timer

End Class
