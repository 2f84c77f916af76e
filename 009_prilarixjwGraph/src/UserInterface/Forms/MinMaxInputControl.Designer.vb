Namespace UserInterface.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MinMaxInputControl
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
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.NumMinimum = New prilarix.Tools.Controls.NumericInputbox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.NumMaximum = New prilarix.Tools.Controls.NumericInputbox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GroupBox1 = New prilarix.Tools.Controls.ForeColorGroupbox()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.NumMinimum, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.NumMaximum, 1, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(201, 64)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 32)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(54, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Maximum:"
        '
        'NumMinimum
        '
        Me.NumMinimum.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumMinimum.ChangeBackcolor = False
        Me.NumMinimum.ChangeForecolor = True
        Me.NumMinimum.ForeColor = System.Drawing.Color.Green
        Me.NumMinimum.FormatString = "G"
        Me.NumMinimum.InvalidBackColor = System.Drawing.Color.PaleVioletRed
        Me.NumMinimum.InvalidForeColor = System.Drawing.Color.Red
        Me.NumMinimum.Location = New System.Drawing.Point(63, 3)
        Me.NumMinimum.Margin = New System.Windows.Forms.Padding(3, 3, 25, 3)
        Me.NumMinimum.Maximum = 1.0E+100R
        Me.NumMinimum.Minimum = -1.0E+100R
        Me.NumMinimum.Name = "NumMinimum"
        Me.NumMinimum.Size = New System.Drawing.Size(113, 20)
        Me.NumMinimum.TabIndex = 5
        Me.NumMinimum.Text = "0"
        Me.NumMinimum.ValidBackColor = System.Drawing.Color.White
        Me.NumMinimum.ValidForeColor = System.Drawing.Color.Green
        Me.NumMinimum.Value = 0.0R
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 6)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(51, 13)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Minimum:"
        '
        'NumMaximum
        '
        Me.NumMaximum.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumMaximum.ChangeBackcolor = False
        Me.NumMaximum.ChangeForecolor = True
        Me.NumMaximum.ForeColor = System.Drawing.Color.Green
        Me.NumMaximum.FormatString = "G"
        Me.NumMaximum.InvalidBackColor = System.Drawing.Color.PaleVioletRed
        Me.NumMaximum.InvalidForeColor = System.Drawing.Color.Red
        Me.NumMaximum.Location = New System.Drawing.Point(63, 29)
        Me.NumMaximum.Margin = New System.Windows.Forms.Padding(3, 3, 25, 3)
        Me.NumMaximum.Maximum = 1.0E+100R
        Me.NumMaximum.Minimum = -1.0E+100R
        Me.NumMaximum.Name = "NumMaximum"
        Me.NumMaximum.Size = New System.Drawing.Size(113, 20)
        Me.NumMaximum.TabIndex = 6
        Me.NumMaximum.Text = "0"
        Me.NumMaximum.ValidBackColor = System.Drawing.Color.White
        Me.NumMaximum.ValidForeColor = System.Drawing.Color.Green
        Me.NumMaximum.Value = 0.0R
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TableLayoutPanel1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(207, 83)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GroupBox1"
        '
        'MinMaxInputControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "MinMaxInputControl"
        Me.Size = New System.Drawing.Size(207, 83)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents NumMinimum As prilarix.Tools.Controls.NumericInputbox
    Private WithEvents Label6 As System.Windows.Forms.Label
    Private WithEvents NumMaximum As prilarix.Tools.Controls.NumericInputbox
    Private WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Private WithEvents GroupBox1 As prilarix.Tools.Controls.ForeColorGroupbox
End Class
End Namespace
