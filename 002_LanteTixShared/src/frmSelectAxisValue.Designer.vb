<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectAxisValue
    Inherits LanteTix_Shared.LanteTixUI.RxBaseForm3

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectAxisValue))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.cbLogarithmic = New System.Windows.Forms.CheckBox()
        Me.dgvAvailableValues = New System.Windows.Forms.DataGridView()
        Me.NameColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Description = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.tmrRemoveError = New System.Windows.Forms.Timer(Me.components)
        CType(Me.dgvAvailableValues, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Image = My.Resources.Resources.Cancel
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(264, 322)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(105, 25)
        Me.btnCancel.TabIndex = 43
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Image = My.Resources.Resources.ArrowSingleRightSmall
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Location = New System.Drawing.Point(153, 322)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(105, 25)
        Me.btnOK.TabIndex = 42
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'cbLogarithmic
        '
        Me.cbLogarithmic.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cbLogarithmic.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.cbLogarithmic, 2)
        Me.cbLogarithmic.Font = New System.Drawing.Font("Segoe UI", 13.0!, System.Drawing.FontStyle.Bold)
        Me.ErrorProvider1.SetIconAlignment(Me.cbLogarithmic, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        Me.cbLogarithmic.Location = New System.Drawing.Point(134, 252)
        Me.cbLogarithmic.Margin = New System.Windows.Forms.Padding(3, 5, 3, 13)
        Me.cbLogarithmic.Name = "cbLogarithmic"
        Me.cbLogarithmic.Size = New System.Drawing.Size(254, 29)
        Me.cbLogarithmic.TabIndex = 44
        Me.cbLogarithmic.Text = "Enable logarithmic scaling"
        Me.cbLogarithmic.UseVisualStyleBackColor = True
        '
        'dgvAvailableValues
        '
        Me.dgvAvailableValues.AllowUserToAddRows = False
        Me.dgvAvailableValues.AllowUserToDeleteRows = False
        Me.dgvAvailableValues.AllowUserToResizeRows = False
        Me.dgvAvailableValues.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgvAvailableValues.BackgroundColor = System.Drawing.Color.GhostWhite
        Me.dgvAvailableValues.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAvailableValues.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.NameColumn, Me.Description})
        Me.TableLayoutPanel1.SetColumnSpan(Me.dgvAvailableValues, 2)
        Me.dgvAvailableValues.Location = New System.Drawing.Point(15, 15)
        Me.dgvAvailableValues.Margin = New System.Windows.Forms.Padding(15, 15, 15, 5)
        Me.dgvAvailableValues.MultiSelect = False
        Me.dgvAvailableValues.Name = "dgvAvailableValues"
        Me.dgvAvailableValues.ReadOnly = True
        Me.dgvAvailableValues.RowHeadersVisible = False
        Me.dgvAvailableValues.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvAvailableValues.Size = New System.Drawing.Size(493, 227)
        Me.dgvAvailableValues.TabIndex = 45
        '
        'NameColumn
        '
        Me.NameColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.NameColumn.DataPropertyName = "Name"
        Me.NameColumn.HeaderText = "Name"
        Me.NameColumn.Name = "NameColumn"
        Me.NameColumn.ReadOnly = True
        Me.NameColumn.Width = 60
        '
        'Description
        '
        Me.Description.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Description.DataPropertyName = "Description"
        Me.Description.HeaderText = "Description"
        Me.Description.Name = "Description"
        Me.Description.ReadOnly = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.dgvAvailableValues, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cbLogarithmic, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.btnOK, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.btnCancel, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(523, 350)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label1.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.Label1, 2)
        Me.ErrorProvider1.SetIconAlignment(Me.Label1, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        Me.ErrorProvider1.SetIconPadding(Me.Label1, 5)
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Location = New System.Drawing.Point(155, 294)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(212, 13)
        Me.Label1.TabIndex = 46
        Me.Label1.Text = "Negative or zero values will NOT be visible!"
        Me.Label1.Visible = False
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        Me.ErrorProvider1.Icon = CType(resources.GetObject("ErrorProvider1.Icon"), System.Drawing.Icon)
        '
        'tmrRemoveError
        '
        Me.tmrRemoveError.Interval = 5000
        '
        'frmSelectAxisValue
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(533, 390)
        Me.DoubleBuffered = True
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmSelectAxisValue"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select a value for the {X}axis"
        Me.Controls.Add(Me.TableLayoutPanel1)
        CType(Me.dgvAvailableValues, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents dgvAvailableValues As DataGridView
    Public WithEvents cbLogarithmic As CheckBox
    Public WithEvents btnCancel As Button
    Public WithEvents btnOK As Button
    Public WithEvents NameColumn As DataGridViewTextBoxColumn
    Public WithEvents Description As DataGridViewTextBoxColumn
    Public WithEvents TableLayoutPanel1 As TableLayoutPanel
    Public WithEvents ErrorProvider1 As ErrorProvider
    Public WithEvents tmrRemoveError As Timer
    Public WithEvents Label1 As Label
End Class
