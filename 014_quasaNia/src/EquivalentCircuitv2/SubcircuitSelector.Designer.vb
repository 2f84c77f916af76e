Namespace EquivalentCircuitv2

    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
    Partial Class SubcircuitSelector
        Inherits System.Windows.Forms.UserControl

        'UserControl overrides dispose to clean up the component list.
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
            Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
            Me.tbCircuit = New System.Windows.Forms.TextBox()
            Me.rbNormal = New System.Windows.Forms.RadioButton()
            Me.rbZero = New System.Windows.Forms.RadioButton()
            Me.rbInf = New System.Windows.Forms.RadioButton()
            Me.TableLayoutPanel1.SuspendLayout()
            Me.SuspendLayout()
            '
            'TableLayoutPanel1
            '
            Me.TableLayoutPanel1.ColumnCount = 5
            Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
            Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
            Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
            Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
            Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
            Me.TableLayoutPanel1.Controls.Add(Me.tbCircuit, 0, 0)
            Me.TableLayoutPanel1.Controls.Add(Me.rbNormal, 1, 0)
            Me.TableLayoutPanel1.Controls.Add(Me.rbZero, 2, 0)
            Me.TableLayoutPanel1.Controls.Add(Me.rbInf, 3, 0)
            Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
            Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
            Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
            Me.TableLayoutPanel1.RowCount = 1
            Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
            Me.TableLayoutPanel1.Size = New System.Drawing.Size(319, 26)
            Me.TableLayoutPanel1.TabIndex = 0
            '
            'tbCircuit
            '
            Me.tbCircuit.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.tbCircuit.Location = New System.Drawing.Point(3, 3)
            Me.tbCircuit.Name = "tbCircuit"
            Me.tbCircuit.Size = New System.Drawing.Size(136, 20)
            Me.tbCircuit.TabIndex = 0
            '
            'rbNormal
            '
            Me.rbNormal.Anchor = System.Windows.Forms.AnchorStyles.Left
            Me.rbNormal.AutoSize = True
            Me.rbNormal.Checked = True
            Me.rbNormal.Location = New System.Drawing.Point(145, 4)
            Me.rbNormal.Name = "rbNormal"
            Me.rbNormal.Size = New System.Drawing.Size(58, 17)
            Me.rbNormal.TabIndex = 1
            Me.rbNormal.TabStop = True
            Me.rbNormal.Text = "Normal"
            Me.rbNormal.UseVisualStyleBackColor = True
            '
            'rbZero
            '
            Me.rbZero.Anchor = System.Windows.Forms.AnchorStyles.Left
            Me.rbZero.AutoSize = True
            Me.rbZero.Location = New System.Drawing.Point(209, 4)
            Me.rbZero.Name = "rbZero"
            Me.rbZero.Size = New System.Drawing.Size(50, 17)
            Me.rbZero.TabIndex = 2
            Me.rbZero.Text = "Short"
            Me.rbZero.UseVisualStyleBackColor = True
            '
            'rbInf
            '
            Me.rbInf.Anchor = System.Windows.Forms.AnchorStyles.Left
            Me.rbInf.AutoSize = True
            Me.rbInf.Location = New System.Drawing.Point(265, 4)
            Me.rbInf.Name = "rbInf"
            Me.rbInf.Size = New System.Drawing.Size(51, 17)
            Me.rbInf.TabIndex = 3
            Me.rbInf.Text = "Open"
            Me.rbInf.UseVisualStyleBackColor = True
            '
            'SubcircuitSelector
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.Controls.Add(Me.TableLayoutPanel1)
            Me.Name = "SubcircuitSelector"
            Me.Size = New System.Drawing.Size(319, 26)
            Me.TableLayoutPanel1.ResumeLayout(False)
            Me.TableLayoutPanel1.PerformLayout()
            Me.ResumeLayout(False)

        End Sub
        Private WithEvents TableLayoutPanel1 As TableLayoutPanel
        Private WithEvents tbCircuit As TextBox
        Private WithEvents rbNormal As RadioButton
        Private WithEvents rbZero As RadioButton
        Private WithEvents rbInf As RadioButton
    End Class

End Namespace
