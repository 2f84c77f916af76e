Namespace EquivalentCircuitv2
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CircuitLibrary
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CircuitLibrary))
        Me.tcGroups = New System.Windows.Forms.TabControl()
        Me.tpFavorites = New System.Windows.Forms.TabPage()
        Me.FavoritesList = New CircuitImageList()
        Me.tpUserDefined = New System.Windows.Forms.TabPage()
        Me.UserDefinedList = New CircuitImageList()
        Me.tcGroups.SuspendLayout()
        Me.tpFavorites.SuspendLayout()
        Me.tpUserDefined.SuspendLayout()
        Me.SuspendLayout()
        '
        'tcGroups
        '
        Me.tcGroups.Controls.Add(Me.tpFavorites)
        Me.tcGroups.Controls.Add(Me.tpUserDefined)
        Me.tcGroups.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcGroups.Location = New System.Drawing.Point(0, 0)
        Me.tcGroups.Name = "tcGroups"
        Me.tcGroups.SelectedIndex = 0
        Me.tcGroups.Size = New System.Drawing.Size(514, 189)
        Me.tcGroups.TabIndex = 0
        '
        'tpFavorites
        '
        Me.tpFavorites.Controls.Add(Me.FavoritesList)
        Me.tpFavorites.Location = New System.Drawing.Point(4, 22)
        Me.tpFavorites.Name = "tpFavorites"
        Me.tpFavorites.Padding = New System.Windows.Forms.Padding(3)
        Me.tpFavorites.Size = New System.Drawing.Size(506, 163)
        Me.tpFavorites.TabIndex = 0
        Me.tpFavorites.Text = Favorites
        Me.tpFavorites.UseVisualStyleBackColor = True
        '
        'FavoritesList
        '
        Me.FavoritesList.BackColor = System.Drawing.Color.White
        Me.FavoritesList.CircuitsToShow = New System.Collections.Generic.List(Of String)
        Me.FavoritesList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FavoritesList.Group = Nothing
        Me.FavoritesList.Location = New System.Drawing.Point(3, 3)
        Me.FavoritesList.Name = "FavoritesList"
        Me.FavoritesList.Provider = Nothing
        Me.FavoritesList.ShowRemove = True
        Me.FavoritesList.ShowToFavorites = False
        Me.FavoritesList.Size = New System.Drawing.Size(500, 157)
        Me.FavoritesList.TabIndex = 0
        '
        'tpUserDefined
        '
        Me.tpUserDefined.Controls.Add(Me.UserDefinedList)
        Me.tpUserDefined.Location = New System.Drawing.Point(4, 22)
        Me.tpUserDefined.Name = "tpUserDefined"
        Me.tpUserDefined.Padding = New System.Windows.Forms.Padding(3)
        Me.tpUserDefined.Size = New System.Drawing.Size(506, 163)
        Me.tpUserDefined.TabIndex = 1
        Me.tpUserDefined.Text = UserDefined
        Me.tpUserDefined.UseVisualStyleBackColor = True
        '
        'UserDefinedList
        '
        Me.UserDefinedList.BackColor = System.Drawing.Color.White
        Me.UserDefinedList.CircuitsToShow = New System.Collections.Generic.List(Of String)
        Me.UserDefinedList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UserDefinedList.Group = Nothing
        Me.UserDefinedList.Location = New System.Drawing.Point(3, 3)
        Me.UserDefinedList.Name = "UserDefinedList"
        Me.UserDefinedList.Provider = Nothing
        Me.UserDefinedList.ShowRemove = False
        Me.UserDefinedList.ShowToFavorites = False
        Me.UserDefinedList.Size = New System.Drawing.Size(500, 157)
        Me.UserDefinedList.TabIndex = 0
        '
        'CircuitLibrary
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tcGroups)
        Me.Name = "CircuitLibrary"
        Me.Size = New System.Drawing.Size(514, 189)
        Me.tcGroups.ResumeLayout(False)
        Me.tpFavorites.ResumeLayout(False)
        Me.tpUserDefined.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tcGroups As System.Windows.Forms.TabControl
    Friend WithEvents tpFavorites As System.Windows.Forms.TabPage
    Friend WithEvents tpUserDefined As System.Windows.Forms.TabPage
    Friend WithEvents FavoritesList As CircuitImageList
    Friend WithEvents UserDefinedList As CircuitImageList

End Class
End Namespace
