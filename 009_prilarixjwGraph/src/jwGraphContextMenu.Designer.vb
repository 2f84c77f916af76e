<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class jwGraphContextMenu
    Inherits System.Windows.Forms.ContextMenuStrip

    'Component overrides dispose to clean up the component list.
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

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.HqMenuItem1 = New prilarix.Tools.Controls.HQMenuItem()
        Me.ZoomToolStripMenuItem = New prilarix.Tools.Controls.HQMenuItem()
        Me.DragToolStripMenuItem = New prilarix.Tools.Controls.HQMenuItem()
        Me.SelectPointsToolStripMenuItem = New prilarix.Tools.Controls.HQMenuItem()
        Me.DrawCircleToolStripMenuItem = New prilarix.Tools.Controls.HQMenuItem()
        Me.DrawLineToolStripMenuItem = New prilarix.Tools.Controls.HQMenuItem()
        Me.DrawAnnotationToolStripMenuItem = New prilarix.Tools.Controls.HQMenuItem()
        Me.DrawRulerY1ToolStripMenuItem = New prilarix.Tools.Controls.HQMenuItem()
        Me.DrawRulerY2ToolStripMenuItem = New prilarix.Tools.Controls.HQMenuItem()
        Me.DrawingToolStripMenuItem = New prilarix.Tools.Controls.HQMenuItem()
        Me.AnalysisObjectsToolStripMenuItem = New prilarix.Tools.Controls.HQMenuItem()
        Me.DrawSimpleLineToolStripMenuItem = New prilarix.Tools.Controls.HQMenuItem()
        Me.DrawRectangleToolStripMenuItem = New prilarix.Tools.Controls.HQMenuItem()
        Me.DrawTextToolStripMenuItem = New prilarix.Tools.Controls.HQMenuItem()
        Me.ErasePointToolStripMenuItem = New prilarix.Tools.Controls.HQMenuItem()
        Me.HqMenuItem2 = New prilarix.Tools.Controls.HQMenuItem()
        Me.GraphLayoutToolStripMenuItem = New prilarix.Tools.Controls.HQMenuItem()
        Me.SetAxisLimitsToolStripMenuItem = New prilarix.Tools.Controls.HQMenuItem()
        Me.ZoomOutOnceToolStripMenuItem = New prilarix.Tools.Controls.HQMenuItem()
        Me.ResetZoomToolStripMenuItem = New prilarix.Tools.Controls.HQMenuItem()
        Me.RemoveAllObjectsToolStripMenuItem = New prilarix.Tools.Controls.HQMenuItem()
        Me.ExportGraphImageToolStripMenuItem = New prilarix.Tools.Controls.HQMenuItem()
        Me.ExportRawDataToolStripMenuItem = New prilarix.Tools.Controls.HQMenuItem()
        Me.SuspendLayout()
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(219, 6)
        '
        'HqMenuItem1
        '
        Me.HqMenuItem1.Enabled = False
        Me.HqMenuItem1.Name = "HqMenuItem1"
        Me.HqMenuItem1.Size = New System.Drawing.Size(222, 30)
        Me.HqMenuItem1.Text = "Left mouse button action"
        '
        'ZoomToolStripMenuItem
        '
        Me.ZoomToolStripMenuItem.Image = My.Resources.Resources.ZoomDrag
        Me.ZoomToolStripMenuItem.Name = "ZoomToolStripMenuItem"
        Me.ZoomToolStripMenuItem.Size = New System.Drawing.Size(222, 30)
        Me.ZoomToolStripMenuItem.Text = "Zoom"
        '
        'DragToolStripMenuItem
        '
        Me.DragToolStripMenuItem.Image = My.Resources.Resources.MoveGraph
        Me.DragToolStripMenuItem.Name = "DragToolStripMenuItem"
        Me.DragToolStripMenuItem.Size = New System.Drawing.Size(222, 30)
        Me.DragToolStripMenuItem.Text = "Drag"
        '
        'SelectPointsToolStripMenuItem
        '
        Me.SelectPointsToolStripMenuItem.Image = My.Resources.Resources.SelectionRectangle
        Me.SelectPointsToolStripMenuItem.Name = "SelectPointsToolStripMenuItem"
        Me.SelectPointsToolStripMenuItem.Size = New System.Drawing.Size(222, 30)
        Me.SelectPointsToolStripMenuItem.Text = "Select Points"
        Me.SelectPointsToolStripMenuItem.Visible = False
        '
        'DrawCircleToolStripMenuItem
        '
        Me.DrawCircleToolStripMenuItem.Image = My.Resources.Resources.CreateCirc
        Me.DrawCircleToolStripMenuItem.Name = "DrawCircleToolStripMenuItem"
        Me.DrawCircleToolStripMenuItem.Size = New System.Drawing.Size(222, 30)
        Me.DrawCircleToolStripMenuItem.Text = "Add Analysis Circle"
        '
        'DrawLineToolStripMenuItem
        '
        Me.DrawLineToolStripMenuItem.Image = My.Resources.Resources.AddLine
        Me.DrawLineToolStripMenuItem.Name = "DrawLineToolStripMenuItem"
        Me.DrawLineToolStripMenuItem.Size = New System.Drawing.Size(222, 30)
        Me.DrawLineToolStripMenuItem.Text = "Add Analysis Line"
        '
        'DrawAnnotationToolStripMenuItem
        '
        Me.DrawAnnotationToolStripMenuItem.Image = My.Resources.Resources.AddAnnotation
        Me.DrawAnnotationToolStripMenuItem.Name = "DrawAnnotationToolStripMenuItem"
        Me.DrawAnnotationToolStripMenuItem.Size = New System.Drawing.Size(222, 30)
        Me.DrawAnnotationToolStripMenuItem.Text = "Add Datapoint Annotation"
        '
        'DrawRulerY1ToolStripMenuItem
        '
        Me.DrawRulerY1ToolStripMenuItem.Image = My.Resources.Resources.ruler
        Me.DrawRulerY1ToolStripMenuItem.Name = "DrawRulerY1ToolStripMenuItem"
        Me.DrawRulerY1ToolStripMenuItem.Size = New System.Drawing.Size(222, 30)
        Me.DrawRulerY1ToolStripMenuItem.Text = "Add Ruler (Y1)"
        '
        'DrawRulerY2ToolStripMenuItem
        '
        Me.DrawRulerY2ToolStripMenuItem.Image = My.Resources.Resources.ruler
        Me.DrawRulerY2ToolStripMenuItem.Name = "DrawRulerY2ToolStripMenuItem"
        Me.DrawRulerY2ToolStripMenuItem.Size = New System.Drawing.Size(222, 30)
        Me.DrawRulerY2ToolStripMenuItem.Text = "Add Ruler (Y2)"
        '
        'DrawingToolStripMenuItem
        '
        Me.DrawingToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DrawSimpleLineToolStripMenuItem, Me.DrawRectangleToolStripMenuItem, Me.DrawTextToolStripMenuItem})
        Me.DrawingToolStripMenuItem.Image = My.Resources.Resources.Drawing
        Me.DrawingToolStripMenuItem.Name = "DrawingToolStripMenuItem"
        Me.DrawingToolStripMenuItem.Size = New System.Drawing.Size(222, 30)
        Me.DrawingToolStripMenuItem.Text = "Add Drawing object"
        '
        'AnalysisObjectsToolStripMenuItem
        '
        Me.AnalysisObjectsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DrawCircleToolStripMenuItem, Me.DrawLineToolStripMenuItem, Me.DrawAnnotationToolStripMenuItem, Me.DrawRulerY1ToolStripMenuItem, Me.DrawRulerY2ToolStripMenuItem})
        Me.AnalysisObjectsToolStripMenuItem.Image = My.Resources.Resources.data
        Me.AnalysisObjectsToolStripMenuItem.Name = "AnalysisObjectsToolStripMenuItem"
        Me.AnalysisObjectsToolStripMenuItem.Size = New System.Drawing.Size(222, 30)
        Me.AnalysisObjectsToolStripMenuItem.Text = "Add Analysis object"
        '
        'DrawSimpleLineToolStripMenuItem
        '
        Me.DrawSimpleLineToolStripMenuItem.Image = My.Resources.Resources.DrawLine
        Me.DrawSimpleLineToolStripMenuItem.Name = "DrawSimpleLineToolStripMenuItem"
        Me.DrawSimpleLineToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.DrawSimpleLineToolStripMenuItem.Text = "Line / Arrow"
        '
        'DrawRectangleToolStripMenuItem
        '
        Me.DrawRectangleToolStripMenuItem.Image = My.Resources.Resources.DrawRectangle
        Me.DrawRectangleToolStripMenuItem.Name = "DrawRectangleToolStripMenuItem"
        Me.DrawRectangleToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.DrawRectangleToolStripMenuItem.Text = "Rectangle / Ellipse"
        '
        'DrawTextToolStripMenuItem
        '
        Me.DrawTextToolStripMenuItem.Image = My.Resources.Resources.DrawText
        Me.DrawTextToolStripMenuItem.Name = "DrawTextToolStripMenuItem"
        Me.DrawTextToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.DrawTextToolStripMenuItem.Text = "Text field"
        '
        'ErasePointToolStripMenuItem
        '
        Me.ErasePointToolStripMenuItem.Image = My.Resources.Resources.Eraser
        Me.ErasePointToolStripMenuItem.Name = "ErasePointToolStripMenuItem"
        Me.ErasePointToolStripMenuItem.Size = New System.Drawing.Size(222, 30)
        Me.ErasePointToolStripMenuItem.Text = "Erase data points"
        '
        'HqMenuItem2
        '
        Me.HqMenuItem2.Enabled = False
        Me.HqMenuItem2.Name = "HqMenuItem2"
        Me.HqMenuItem2.Size = New System.Drawing.Size(222, 30)
        Me.HqMenuItem2.Text = "Miscellaneous"
        '
        'GraphLayoutToolStripMenuItem
        '
        Me.GraphLayoutToolStripMenuItem.Image = My.Resources.Resources.Options2
        Me.GraphLayoutToolStripMenuItem.Name = "GraphLayoutToolStripMenuItem"
        Me.GraphLayoutToolStripMenuItem.Size = New System.Drawing.Size(222, 30)
        Me.GraphLayoutToolStripMenuItem.Text = "Graph Layout Options"
        '
        'SetAxisLimitsToolStripMenuItem
        '
        Me.SetAxisLimitsToolStripMenuItem.Image = My.Resources.Resources.SetAxisLimits
        Me.SetAxisLimitsToolStripMenuItem.Name = "SetAxisLimitsToolStripMenuItem"
        Me.SetAxisLimitsToolStripMenuItem.Size = New System.Drawing.Size(222, 30)
        Me.SetAxisLimitsToolStripMenuItem.Text = "Set Axis Limits"
        '
        'ZoomOutOnceToolStripMenuItem
        '
        Me.ZoomOutOnceToolStripMenuItem.Image = My.Resources.Resources.ZoomOut
        Me.ZoomOutOnceToolStripMenuItem.Name = "ZoomOutOnceToolStripMenuItem"
        Me.ZoomOutOnceToolStripMenuItem.Size = New System.Drawing.Size(222, 30)
        Me.ZoomOutOnceToolStripMenuItem.Text = "Zoom out once"
        '
        'ResetZoomToolStripMenuItem
        '
        Me.ResetZoomToolStripMenuItem.Image = My.Resources.Resources.ZoomOutFull
        Me.ResetZoomToolStripMenuItem.Name = "ResetZoomToolStripMenuItem"
        Me.ResetZoomToolStripMenuItem.Size = New System.Drawing.Size(222, 30)
        Me.ResetZoomToolStripMenuItem.Text = "Zoom out full"
        '
        'RemoveAllObjectsToolStripMenuItem
        '
        Me.RemoveAllObjectsToolStripMenuItem.Image = My.Resources.Resources.RemoveCirc
        Me.RemoveAllObjectsToolStripMenuItem.Name = "RemoveAllObjectsToolStripMenuItem"
        Me.RemoveAllObjectsToolStripMenuItem.Size = New System.Drawing.Size(222, 30)
        Me.RemoveAllObjectsToolStripMenuItem.Text = "Remove all objects"
        '
        'ExportGraphImageToolStripMenuItem
        '
        Me.ExportGraphImageToolStripMenuItem.Image = My.Resources.Resources.ExportGraphImage
        Me.ExportGraphImageToolStripMenuItem.Name = "ExportGraphImageToolStripMenuItem"
        Me.ExportGraphImageToolStripMenuItem.Size = New System.Drawing.Size(222, 30)
        Me.ExportGraphImageToolStripMenuItem.Text = "Export graph image"
        '
        'ExportRawDataToolStripMenuItem
        '
        Me.ExportRawDataToolStripMenuItem.Image = My.Resources.Resources.ExportRawData
        Me.ExportRawDataToolStripMenuItem.Name = "ExportRawDataToolStripMenuItem"
        Me.ExportRawDataToolStripMenuItem.Size = New System.Drawing.Size(222, 30)
        Me.ExportRawDataToolStripMenuItem.Text = "Export raw data"
        '
        'jwGraphContextMenu
        '
        Me.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HqMenuItem1, Me.ZoomToolStripMenuItem, Me.DragToolStripMenuItem, Me.SelectPointsToolStripMenuItem, Me.AnalysisObjectsToolStripMenuItem, Me.DrawingToolStripMenuItem, Me.ErasePointToolStripMenuItem, Me.ToolStripSeparator1, Me.HqMenuItem2, Me.GraphLayoutToolStripMenuItem, Me.SetAxisLimitsToolStripMenuItem, Me.ZoomOutOnceToolStripMenuItem, Me.ResetZoomToolStripMenuItem, Me.RemoveAllObjectsToolStripMenuItem, Me.ExportGraphImageToolStripMenuItem, Me.ExportRawDataToolStripMenuItem})
        Me.Size = New System.Drawing.Size(223, 520)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents HqMenuItem1 As prilarix.Tools.Controls.HQMenuItem
    Friend WithEvents ZoomToolStripMenuItem As prilarix.Tools.Controls.HQMenuItem
    Friend WithEvents AnalysisObjectsToolStripMenuItem As Tools.Controls.HQMenuItem
    Friend WithEvents DrawCircleToolStripMenuItem As Tools.Controls.HQMenuItem
    Friend WithEvents DrawLineToolStripMenuItem As Tools.Controls.HQMenuItem
    Friend WithEvents DrawAnnotationToolStripMenuItem As Tools.Controls.HQMenuItem
    Friend WithEvents DrawRulerY1ToolStripMenuItem As Tools.Controls.HQMenuItem
    Friend WithEvents DrawRulerY2ToolStripMenuItem As Tools.Controls.HQMenuItem
    Friend WithEvents ErasePointToolStripMenuItem As Tools.Controls.HQMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents HqMenuItem2 As Tools.Controls.HQMenuItem
    Friend WithEvents GraphLayoutToolStripMenuItem As Tools.Controls.HQMenuItem
    Friend WithEvents SetAxisLimitsToolStripMenuItem As Tools.Controls.HQMenuItem
    Friend WithEvents ZoomOutOnceToolStripMenuItem As Tools.Controls.HQMenuItem
    Friend WithEvents ResetZoomToolStripMenuItem As Tools.Controls.HQMenuItem
    Friend WithEvents RemoveAllObjectsToolStripMenuItem As Tools.Controls.HQMenuItem
    Friend WithEvents ExportGraphImageToolStripMenuItem As Tools.Controls.HQMenuItem
    Friend WithEvents ExportRawDataToolStripMenuItem As Tools.Controls.HQMenuItem
    Friend WithEvents DrawingToolStripMenuItem As Tools.Controls.HQMenuItem
    Friend WithEvents DrawSimpleLineToolStripMenuItem As Tools.Controls.HQMenuItem
    Friend WithEvents DrawRectangleToolStripMenuItem As Tools.Controls.HQMenuItem
    Friend WithEvents DrawTextToolStripMenuItem As Tools.Controls.HQMenuItem
    Friend WithEvents DragToolStripMenuItem As Tools.Controls.HQMenuItem
    Friend WithEvents SelectPointsToolStripMenuItem As Tools.Controls.HQMenuItem
End Class
