Namespace PluginValidation
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPluginListChanged
    Inherits LanteTixUI.RxBaseForm3

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        ScaledImageButton1 = New quasaNia.GeneralTools.ScaledImageButton()
        KnownPluginDisplay1 = New KnownPluginDisplay()
        TableLayoutPanel1 = New TableLayoutPanel()
        TableLayoutPanel1.SuspendLayout()
        SuspendLayout()
        ' 
        ' ScaledImageButton1
        ' 
        ScaledImageButton1.Anchor = AnchorStyles.Bottom
        ScaledImageButton1.BaseImage = My.Resources.Resources.Apply
        ScaledImageButton1.Checked = False
        ScaledImageButton1.CheckOnClick = False
        ScaledImageButton1.ForceCenter = False
        ScaledImageButton1.ImageAlign = ContentAlignment.MiddleLeft
        ScaledImageButton1.ImageMargin = New Padding(5)
        ScaledImageButton1.Location = New Point(217, 479)
        ScaledImageButton1.Margin = New Padding(15)
        ScaledImageButton1.Name = "ScaledImageButton1"
        ScaledImageButton1.Selectable = True
        ScaledImageButton1.Size = New Size(106, 28)
        ScaledImageButton1.TabIndex = 1
        ScaledImageButton1.Text = "OK"
        ScaledImageButton1.UseVisualStyleBackColor = True
        ' 
        ' KnownPluginDisplay1
        ' 
        KnownPluginDisplay1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        KnownPluginDisplay1.Location = New Point(3, 3)
        KnownPluginDisplay1.Name = "KnownPluginDisplay1"
        KnownPluginDisplay1.Size = New Size(535, 458)
        KnownPluginDisplay1.TabIndex = 0
        ' 
        ' TableLayoutPanel1
        ' 
        TableLayoutPanel1.ColumnCount = 1
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanel1.Controls.Add(KnownPluginDisplay1, 0, 0)
        TableLayoutPanel1.Controls.Add(ScaledImageButton1, 0, 1)
        TableLayoutPanel1.Dock = DockStyle.Fill
        TableLayoutPanel1.Location = New Point(0, 0)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 2
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 50F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle())
        TableLayoutPanel1.Size = New Size(541, 522)
        TableLayoutPanel1.TabIndex = 2
        ' 
        ' frmPluginListChanged
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(551, 562)
        ControlBox = False
        DoubleBuffered = True
        Name = "frmPluginListChanged"
        StartPosition = FormStartPosition.CenterScreen
        Text = "Plugin list changed"
        TopMost = True
        Controls.Add(TableLayoutPanel1)
        TableLayoutPanel1.ResumeLayout(False)
        ResumeLayout(False)
    End Sub
    Friend WithEvents KnownPluginDisplay1 As KnownPluginDisplay
    Friend WithEvents ScaledImageButton1 As quasaNia.GeneralTools.ScaledImageButton
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
End Class
End Namespace
