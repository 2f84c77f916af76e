Namespace GraphObjects
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class GraphObjectContextMenu
    Inherits System.Windows.Forms.ContextMenuStrip

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Component overrides dispose to clean up the component list.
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

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.btnDeleteObject = New prilarix.Tools.Controls.HQMenuItem()
        Me.btnSettings = New prilarix.Tools.Controls.HQMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnBringFront = New prilarix.Tools.Controls.HQMenuItem()
        Me.btnSendBack = New prilarix.Tools.Controls.HQMenuItem()
        Me.SuspendLayout()
        '
        'btnDeleteObject
        '
        Me.btnDeleteObject.Image = My.Resources.Resources.RemoveCirc
        Me.btnDeleteObject.Name = "btnDeleteObject"
        Me.btnDeleteObject.Size = New System.Drawing.Size(153, 22)
        Me.btnDeleteObject.Text = "Delete object"
        '
        'btnSettings
        '
        Me.btnSettings.Image = My.Resources.Resources.Options2
        Me.btnSettings.Name = "btnSettings"
        Me.btnSettings.Size = New System.Drawing.Size(153, 22)
        Me.btnSettings.Text = "Object settings"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(150, 6)
        '
        'btnBringFront
        '
        Me.btnBringFront.Name = "btnBringFront"
        Me.btnBringFront.Size = New System.Drawing.Size(153, 22)
        Me.btnBringFront.Text = "Bring to front"
        '
        'btnSendBack
        '
        Me.btnSendBack.Name = "btnSendBack"
        Me.btnSendBack.Size = New System.Drawing.Size(153, 22)
        Me.btnSendBack.Text = "Send to back"
        '
        'GraphObjectContextMenu
        '
        Me.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnDeleteObject, Me.btnSettings, Me.ToolStripSeparator1, Me.btnBringFront, Me.btnSendBack})
        Me.Size = New System.Drawing.Size(154, 98)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnDeleteObject As prilarix.Tools.Controls.HQMenuItem
    Friend WithEvents btnSettings As prilarix.Tools.Controls.HQMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents btnBringFront As prilarix.Tools.Controls.HQMenuItem
    Friend WithEvents btnSendBack As prilarix.Tools.Controls.HQMenuItem
End Class
End Namespace
