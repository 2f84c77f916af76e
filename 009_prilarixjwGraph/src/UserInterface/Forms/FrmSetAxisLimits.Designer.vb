Namespace UserInterface.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSetAxisLimits
    Inherits System.Windows.Forms.Form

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
        components = New ComponentModel.Container
        Label10 = New Label
        ErrorProvider1 = New ErrorProvider(components)
        TableLayoutPanel1 = New TableLayoutPanel
        btnCancel = New Button
        BtnOK = New Button
        LimitsX = New MinMaxInputControl
        LimitsY1 = New MinMaxInputControl
        LimitsY2 = New MinMaxInputControl
        CType(ErrorProvider1, ComponentModel.ISupportInitialize).BeginInit()
        TableLayoutPanel1.SuspendLayout()
        SuspendLayout()
        ' 
        ' Label10
        ' 
        TableLayoutPanel1.SetColumnSpan(Label10, 2)
        Label10.Location = New Point(3, 267)
        Label10.Name = "Label10"
        Label10.Size = New Size(315, 43)
        Label10.TabIndex = 54
        Label10.Text = "Please note: Axis limits are volatile and may be changed by the program at any tim" &
    "e." &
    ""
        Label10.TextAlign = ContentAlignment.TopCenter
        ' 
        ' ErrorProvider1
        ' 
        ErrorProvider1.ContainerControl = Me
        ' 
        ' TableLayoutPanel1
        ' 
        TableLayoutPanel1.ColumnCount = 2
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanel1.Controls.Add(btnCancel, 1, 4)
        TableLayoutPanel1.Controls.Add(Label10, 0, 3)
        TableLayoutPanel1.Controls.Add(BtnOK, 0, 4)
        TableLayoutPanel1.Controls.Add(LimitsX, 0, 0)
        TableLayoutPanel1.Controls.Add(LimitsY1, 0, 1)
        TableLayoutPanel1.Controls.Add(LimitsY2, 0, 2)
        TableLayoutPanel1.Dock = DockStyle.Fill
        TableLayoutPanel1.Location = New Point(5, 5)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 5
        TableLayoutPanel1.RowStyles.Add(New RowStyle)
        TableLayoutPanel1.RowStyles.Add(New RowStyle)
        TableLayoutPanel1.RowStyles.Add(New RowStyle)
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle)
        TableLayoutPanel1.Size = New Size(333, 344)
        TableLayoutPanel1.TabIndex = 55
        ' 
        ' btnCancel
        ' 
        btnCancel.Anchor = AnchorStyles.Left
        btnCancel.DialogResult = DialogResult.Cancel
        btnCancel.Image = My.Resources.Resources.Cancel
        btnCancel.ImageAlign = ContentAlignment.MiddleLeft
        btnCancel.Location = New Point(169, 313)
        btnCancel.Name = "btnCancel"
        btnCancel.Size = New Size(105, 28)
        btnCancel.TabIndex = 1
        btnCancel.Text = "Cancel"
        btnCancel.UseVisualStyleBackColor = True
        ' 
        ' BtnOK
        ' 
        BtnOK.Anchor = AnchorStyles.Right
        BtnOK.Image = My.Resources.Resources.ArrowSingleRightSmall
        BtnOK.ImageAlign = ContentAlignment.MiddleLeft
        BtnOK.Location = New Point(58, 313)
        BtnOK.Name = "BtnOK"
        BtnOK.Size = New Size(105, 28)
        BtnOK.TabIndex = 0
        BtnOK.Text = "OK"
        BtnOK.UseVisualStyleBackColor = True
        ' 
        ' LimitsX
        ' 
        TableLayoutPanel1.SetColumnSpan(LimitsX, 2)
        LimitsX.Dock = DockStyle.Fill
        LimitsX.IsLog = False
        LimitsX.Location = New Point(3, 3)
        LimitsX.Name = "LimitsX"
        LimitsX.Size = New Size(327, 83)
        LimitsX.TabIndex = 55
        LimitsX.Title = "X-Axis limits"
        ' 
        ' LimitsY1
        ' 
        TableLayoutPanel1.SetColumnSpan(LimitsY1, 2)
        LimitsY1.Dock = DockStyle.Fill
        LimitsY1.IsLog = False
        LimitsY1.Location = New Point(3, 92)
        LimitsY1.Name = "LimitsY1"
        LimitsY1.Size = New Size(327, 83)
        LimitsY1.TabIndex = 56
        LimitsY1.Title = "Y1-Axis (left) limits"
        ' 
        ' LimitsY2
        ' 
        TableLayoutPanel1.SetColumnSpan(LimitsY2, 2)
        LimitsY2.Dock = DockStyle.Fill
        LimitsY2.ForeColor = Color.MediumBlue
        LimitsY2.IsLog = False
        LimitsY2.Location = New Point(3, 181)
        LimitsY2.Name = "LimitsY2"
        LimitsY2.Size = New Size(327, 83)
        LimitsY2.TabIndex = 57
        LimitsY2.Title = "Y2-Axis (right) limits"
        ' 
        ' FrmSetAxisLimits
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        AutoScaleMode = AutoScaleMode.Dpi
        BackColor = Color.LightSteelBlue
        ClientSize = New Size(343, 354)
        Controls.Add(TableLayoutPanel1)
        DoubleBuffered = True
        ForeColor = Color.MediumBlue
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        Name = "FrmSetAxisLimits"
        Padding = New Padding(5)
        ShowIcon = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Text = "Set Axis Limits"
        CType(ErrorProvider1, ComponentModel.ISupportInitialize).EndInit()
        TableLayoutPanel1.ResumeLayout(False)
        ResumeLayout(False)
    End Sub

    Private WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents btnCancel As System.Windows.Forms.Button
    Private WithEvents BtnOK As System.Windows.Forms.Button
    Private WithEvents Label10 As System.Windows.Forms.Label
    Private WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Private WithEvents LimitsX As MinMaxInputControl
    Private WithEvents LimitsY1 As MinMaxInputControl
    Private WithEvents LimitsY2 As MinMaxInputControl
End Class
End Namespace
