Namespace Tools
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LanteTixRemoteOptions
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.flpSettings = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.llConnection = New System.Windows.Forms.LinkLabel()
        Me.llGeneralJob = New System.Windows.Forms.LinkLabel()
        Me.llEvaluation = New System.Windows.Forms.LinkLabel()
        Me.llReport = New System.Windows.Forms.LinkLabel()
        Me.llStorage = New System.Windows.Forms.LinkLabel()
        Me.llFeedback = New System.Windows.Forms.LinkLabel()
        Me.pgSettings = New System.Windows.Forms.PropertyGrid()
        Me.flpSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'flpSettings
        '
        Me.flpSettings.AutoScroll = True
        Me.flpSettings.AutoSize = True
        Me.flpSettings.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.flpSettings.BackColor = System.Drawing.Color.White
        Me.flpSettings.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.flpSettings.Controls.Add(Me.Label1)
        Me.flpSettings.Controls.Add(Me.llConnection)
        Me.flpSettings.Controls.Add(Me.llGeneralJob)
        Me.flpSettings.Controls.Add(Me.llEvaluation)
        Me.flpSettings.Controls.Add(Me.llReport)
        Me.flpSettings.Controls.Add(Me.llStorage)
        Me.flpSettings.Controls.Add(Me.llFeedback)
        Me.flpSettings.Dock = System.Windows.Forms.DockStyle.Left
        Me.flpSettings.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpSettings.Location = New System.Drawing.Point(0, 0)
        Me.flpSettings.Name = "flpSettings"
        Me.flpSettings.Size = New System.Drawing.Size(127, 419)
        Me.flpSettings.TabIndex = 0
        Me.flpSettings.WrapContents = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial Narrow", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(10, 10)
        Me.Label1.Margin = New System.Windows.Forms.Padding(10, 10, 10, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 20)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Configuration"
        '
        'llConnection
        '
        Me.llConnection.AutoSize = True
        Me.llConnection.Location = New System.Drawing.Point(10, 40)
        Me.llConnection.Margin = New System.Windows.Forms.Padding(10, 10, 10, 0)
        Me.llConnection.Name = "llConnection"
        Me.llConnection.Size = New System.Drawing.Size(102, 13)
        Me.llConnection.TabIndex = 0
        Me.llConnection.TabStop = True
        Me.llConnection.Text = "Connection Settings"
        '
        'llGeneralJob
        '
        Me.llGeneralJob.AutoSize = True
        Me.llGeneralJob.Location = New System.Drawing.Point(10, 63)
        Me.llGeneralJob.Margin = New System.Windows.Forms.Padding(10, 10, 10, 0)
        Me.llGeneralJob.Name = "llGeneralJob"
        Me.llGeneralJob.Size = New System.Drawing.Size(105, 13)
        Me.llGeneralJob.TabIndex = 5
        Me.llGeneralJob.TabStop = True
        Me.llGeneralJob.Text = "General Job Settings"
        '
        'llEvaluation
        '
        Me.llEvaluation.AutoSize = True
        Me.llEvaluation.Location = New System.Drawing.Point(10, 86)
        Me.llEvaluation.Margin = New System.Windows.Forms.Padding(10, 10, 10, 0)
        Me.llEvaluation.Name = "llEvaluation"
        Me.llEvaluation.Size = New System.Drawing.Size(98, 13)
        Me.llEvaluation.TabIndex = 1
        Me.llEvaluation.TabStop = True
        Me.llEvaluation.Text = "Evaluation Settings"
        '
        'llReport
        '
        Me.llReport.AutoSize = True
        Me.llReport.Location = New System.Drawing.Point(10, 109)
        Me.llReport.Margin = New System.Windows.Forms.Padding(10, 10, 10, 0)
        Me.llReport.Name = "llReport"
        Me.llReport.Size = New System.Drawing.Size(80, 13)
        Me.llReport.TabIndex = 2
        Me.llReport.TabStop = True
        Me.llReport.Text = "Report Settings"
        '
        'llStorage
        '
        Me.llStorage.AutoSize = True
        Me.llStorage.Location = New System.Drawing.Point(10, 132)
        Me.llStorage.Margin = New System.Windows.Forms.Padding(10, 10, 10, 0)
        Me.llStorage.Name = "llStorage"
        Me.llStorage.Size = New System.Drawing.Size(85, 13)
        Me.llStorage.TabIndex = 3
        Me.llStorage.TabStop = True
        Me.llStorage.Text = "Storage Settings"
        '
        'llFeedback
        '
        Me.llFeedback.AutoSize = True
        Me.llFeedback.Location = New System.Drawing.Point(10, 155)
        Me.llFeedback.Margin = New System.Windows.Forms.Padding(10, 10, 10, 0)
        Me.llFeedback.Name = "llFeedback"
        Me.llFeedback.Size = New System.Drawing.Size(96, 13)
        Me.llFeedback.TabIndex = 4
        Me.llFeedback.TabStop = True
        Me.llFeedback.Text = "Feedback Settings"
        '
        'pgSettings
        '
        Me.pgSettings.CategoryForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.pgSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgSettings.Location = New System.Drawing.Point(127, 0)
        Me.pgSettings.Name = "pgSettings"
        Me.pgSettings.Size = New System.Drawing.Size(580, 419)
        Me.pgSettings.TabIndex = 1
        '
        'LanteTixRemoteOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.pgSettings)
        Me.Controls.Add(Me.flpSettings)
        Me.Name = "LanteTixRemoteOptions"
        Me.Size = New System.Drawing.Size(707, 419)
        Me.flpSettings.ResumeLayout(False)
        Me.flpSettings.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents flpSettings As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents llConnection As System.Windows.Forms.LinkLabel
    Friend WithEvents llEvaluation As System.Windows.Forms.LinkLabel
    Friend WithEvents llReport As System.Windows.Forms.LinkLabel
    Friend WithEvents llStorage As System.Windows.Forms.LinkLabel
    Friend WithEvents pgSettings As System.Windows.Forms.PropertyGrid
    Friend WithEvents llFeedback As System.Windows.Forms.LinkLabel
    Friend WithEvents llGeneralJob As System.Windows.Forms.LinkLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
End Namespace
