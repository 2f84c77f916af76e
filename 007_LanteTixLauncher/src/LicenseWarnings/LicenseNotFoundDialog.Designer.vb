Namespace LicenseWarnings
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class LicenseNotFoundDialog
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LicenseNotFoundDialog))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pbIcon = New System.Windows.Forms.PictureBox()
        Me.btnRetry = New System.Windows.Forms.Button()
        Me.btnAbort = New System.Windows.Forms.Button()
        Me.btnIgnore = New System.Windows.Forms.Button()
        Me.btnTrial = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tbUsername = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tbPassword = New System.Windows.Forms.TextBox()
        Me.cbRemember = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.tmrCheckCon = New System.Windows.Forms.Timer(Me.components)
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.llblConnectionHelp = New System.Windows.Forms.LinkLabel()
        CType(Me.pbIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.TableLayoutPanel4.SetColumnSpan(Me.Label1, 2)
        Me.Label1.Location = New System.Drawing.Point(107, 115)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 10, 3, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(358, 39)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "To start LanteTix properly, please connect the Dongle and then click Retry." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To close LanteTix, pl" &
    "ease click Abort." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To try to start LanteTix regardless, please click Ignore."
        '
        'pbIcon
        '
        Me.pbIcon.Location = New System.Drawing.Point(20, 20)
        Me.pbIcon.Margin = New System.Windows.Forms.Padding(20)
        Me.pbIcon.Name = "pbIcon"
        Me.TableLayoutPanel4.SetRowSpan(Me.pbIcon, 7)
        Me.pbIcon.Size = New System.Drawing.Size(64, 64)
        Me.pbIcon.TabIndex = 1
        Me.pbIcon.TabStop = False
        '
        'btnRetry
        '
        Me.btnRetry.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRetry.Image = My.Resources.Resources.ItemOK
        Me.btnRetry.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRetry.Location = New System.Drawing.Point(3, 3)
        Me.btnRetry.Name = "btnRetry"
        Me.btnRetry.Size = New System.Drawing.Size(102, 28)
        Me.btnRetry.TabIndex = 0
        Me.btnRetry.Text = "Retry"
        Me.btnRetry.UseVisualStyleBackColor = True
        '
        'btnAbort
        '
        Me.btnAbort.Image = My.Resources.Resources.ItemNotOK
        Me.btnAbort.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAbort.Location = New System.Drawing.Point(111, 3)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.Size = New System.Drawing.Size(102, 28)
        Me.btnAbort.TabIndex = 1
        Me.btnAbort.Text = "Abort"
        Me.btnAbort.UseVisualStyleBackColor = True
        '
        'btnIgnore
        '
        Me.btnIgnore.Location = New System.Drawing.Point(219, 3)
        Me.btnIgnore.Name = "btnIgnore"
        Me.btnIgnore.Size = New System.Drawing.Size(102, 28)
        Me.btnIgnore.TabIndex = 2
        Me.btnIgnore.Text = "Ignore"
        Me.btnIgnore.UseVisualStyleBackColor = True
        '
        'btnTrial
        '
        Me.btnTrial.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TableLayoutPanel4.SetColumnSpan(Me.btnTrial, 3)
        Me.btnTrial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTrial.Image = My.Resources.Resources.ConnectKlein
        Me.btnTrial.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTrial.Location = New System.Drawing.Point(221, 295)
        Me.btnTrial.Name = "btnTrial"
        Me.btnTrial.Size = New System.Drawing.Size(102, 28)
        Me.btnTrial.TabIndex = 3
        Me.btnTrial.Text = "Connect"
        Me.btnTrial.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.TableLayoutPanel4.SetColumnSpan(Me.Label2, 2)
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.MediumBlue
        Me.Label2.Location = New System.Drawing.Point(107, 20)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 20, 20, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(412, 85)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.TableLayoutPanel4.SetColumnSpan(Me.Label3, 2)
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(107, 164)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(273, 22)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Do you have a LanteTix Account?"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.TableLayoutPanel4.SetColumnSpan(Me.Label4, 2)
        Me.Label4.Location = New System.Drawing.Point(107, 186)
        Me.Label4.Name = "Label4"
        Me.Label4.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.Label4.Size = New System.Drawing.Size(323, 31)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Please enter your Username and Password, and click on Connect. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "After getting the green signa" &
    "l, please click Retry."
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(107, 223)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(58, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Username:"
        '
        'tbUsername
        '
        Me.tbUsername.Location = New System.Drawing.Point(171, 220)
        Me.tbUsername.Name = "tbUsername"
        Me.tbUsername.Size = New System.Drawing.Size(221, 20)
        Me.tbUsername.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(109, 249)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Password:"
        '
        'tbPassword
        '
        Me.tbPassword.Location = New System.Drawing.Point(171, 246)
        Me.tbPassword.Name = "tbPassword"
        Me.tbPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(8226)
        Me.tbPassword.Size = New System.Drawing.Size(221, 20)
        Me.tbPassword.TabIndex = 1
        '
        'cbRemember
        '
        Me.cbRemember.AutoSize = True
        Me.cbRemember.Location = New System.Drawing.Point(171, 272)
        Me.cbRemember.Name = "cbRemember"
        Me.cbRemember.Size = New System.Drawing.Size(77, 17)
        Me.cbRemember.TabIndex = 2
        Me.cbRemember.Text = "Remember"
        Me.cbRemember.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TableLayoutPanel3.AutoSize = True
        Me.TableLayoutPanel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel3.ColumnCount = 4
        Me.TableLayoutPanel4.SetColumnSpan(Me.TableLayoutPanel3, 3)
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.Controls.Add(Me.btnRetry, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.btnAbort, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.btnIgnore, 2, 0)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(110, 385)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(3, 3, 3, 20)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(324, 34)
        Me.TableLayoutPanel3.TabIndex = 9
        '
        'tmrCheckCon
        '
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.AutoSize = True
        Me.TableLayoutPanel4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel4.ColumnCount = 3
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel4.Controls.Add(Me.pbIcon, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel3, 0, 9)
        Me.TableLayoutPanel4.Controls.Add(Me.Label3, 1, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.tbPassword, 2, 5)
        Me.TableLayoutPanel4.Controls.Add(Me.tbUsername, 2, 4)
        Me.TableLayoutPanel4.Controls.Add(Me.Label5, 1, 4)
        Me.TableLayoutPanel4.Controls.Add(Me.Label6, 1, 5)
        Me.TableLayoutPanel4.Controls.Add(Me.Label4, 1, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.Label1, 1, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.Label2, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.cbRemember, 2, 6)
        Me.TableLayoutPanel4.Controls.Add(Me.btnTrial, 0, 7)
        Me.TableLayoutPanel4.Controls.Add(Me.llblConnectionHelp, 0, 8)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 10
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 56.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(545, 439)
        Me.TableLayoutPanel4.TabIndex = 8
        '
        'llblConnectionHelp
        '
        Me.llblConnectionHelp.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.llblConnectionHelp.AutoSize = True
        Me.TableLayoutPanel4.SetColumnSpan(Me.llblConnectionHelp, 3)
        Me.llblConnectionHelp.Location = New System.Drawing.Point(187, 329)
        Me.llblConnectionHelp.Margin = New System.Windows.Forms.Padding(3, 3, 3, 25)
        Me.llblConnectionHelp.Name = "llblConnectionHelp"
        Me.llblConnectionHelp.Size = New System.Drawing.Size(171, 13)
        Me.llblConnectionHelp.TabIndex = 12
        Me.llblConnectionHelp.TabStop = True
        Me.llblConnectionHelp.Text = "Connection problems? Click here..."
        '
        'LicenseNotFoundDialog
        '
        Me.AcceptButton = Me.btnTrial
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(545, 439)
        Me.ControlBox = False
        Me.Controls.Add(Me.TableLayoutPanel4)
        Me.Name = "LicenseNotFoundDialog"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "No valid license was found!"
        CType(Me.pbIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents pbIcon As PictureBox
    Friend WithEvents btnRetry As Button
    Friend WithEvents btnAbort As Button
    Friend WithEvents btnTrial As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents tbUsername As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents tbPassword As TextBox
    Friend WithEvents cbRemember As CheckBox
    Friend WithEvents btnIgnore As Button
    Friend WithEvents tmrCheckCon As Timer
    Friend WithEvents TableLayoutPanel4 As TableLayoutPanel
    Friend WithEvents llblConnectionHelp As LinkLabel
End Class
End Namespace
