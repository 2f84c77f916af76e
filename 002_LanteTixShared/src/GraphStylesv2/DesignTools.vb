' Shared helpers for the graph style editors: a cached lookup that turns ARGB values into named
' known colors, two-way mapping between LineDashStyle and GDI+ DashStyle, attaching or detaching
' one change handler on a panel's editing controls, and modal dialogs that edit each kind of
' style. Each designer-based Edit function follows the same steps. It builds a designer control
' and hands it the factory, plus the overall area style and scaling where the function takes them,
' and then the current value. It hosts the designer in the factory's display form and shows it
' modally. The caller's argument is only updated when the dialog ends with OK; otherwise it stays
' as passed.
Imports prilarix.jwGraph
Imports System.Drawing.Drawing2D
Imports LanteTix_Shared.GraphStylesv2.Designers
Imports LanteTix_Shared.LanteTixUI

Namespace GraphStylesv2
Public Class DesignTools

    ''' <summary>
    ''' Maps ARGB integers to known-color instances; it stays Nothing until the first LookupColor2
    ''' call fills it and is only read after that.
    ''' </summary>
    Private Shared ColorLookup As Dictionary(Of Integer, Color)

    ''' <summary>
    ''' Forming this List is rather time consuming (about 40ms). This is too slow to call Color.FromArgb()
    ''' once for every LineStyle.Applystyle() call. Use this instead
    ''' </summary>
    ''' <param name="Argb"></param>
    ''' <returns></returns>
    Private Shared ColorLock As New Object
    ''' <summary>
    ''' Returns the known color whose ARGB equals Argb, or an unnamed Color.FromArgb when none
    ''' matches. System.Drawing compares named and unnamed colors as different, so
    ''' LookupColor2(-65536) gives Color.Red with its name and compares equal to Color.Red, while
    ''' Color.FromArgb(-65536) would not.
    ''' </summary>
    Public Shared Function LookupColor2(Argb As Integer) As Color
        ' Whichever caller arrives first builds the table under ColorLock. Later callers wait on
        ' the lock and then find it filled, and it is never written again, so the lookup after End
        ' SyncLock runs outside the lock.
        SyncLock ColorLock
            If ColorLookup Is Nothing Then
                ColorLookup = New Dictionary(Of Integer, Color)
                Dim kcall = [Enum].GetValues(GetType(KnownColor))
                ' The KnownColor values are put in a list so the loop below can pick them by
                ' position.
                Dim klist = kcall.Cast(Of KnownColor).ToList
                For i = 26 To 166  '26=Transparent, the first named color in the list, and skip the system colors at the end
                    Dim Cr = Color.FromKnownColor(klist(i))
                    Dim Ci = Cr.ToArgb
                    ' Where known colors share one ARGB value, the first one met in enum order is
                    ' kept and later ones are skipped, so Add never meets a duplicate key.
                    If Not ColorLookup.ContainsKey(Ci) Then ColorLookup.Add(Ci, Cr)
                Next i
            End If
        End SyncLock
        ' Any ARGB not in the table, such as a semi-transparent shade, falls through to a fresh
        ' FromArgb color each call.
        If ColorLookup.ContainsKey(Argb) Then Return ColorLookup(Argb) Else Return Color.FromArgb(Argb)
    End Function

    ''' <summary>
    ''' Maps each dash kind that has a GDI+ counterpart; any value without a case here comes back as
    ''' DashStyle.Solid.
    ''' </summary>
    Public Shared Function GetGDIDashStyle(style As LineDashStyle) As DashStyle
        Select Case style
            Case LineDashStyle.Solid
                Return DashStyle.Solid
            Case LineDashStyle.Dash
                Return DashStyle.Dash
            Case LineDashStyle.DashDot
                Return DashStyle.DashDot
            Case LineDashStyle.DashDotDot
                Return DashStyle.DashDotDot
            Case LineDashStyle.Dot
                Return DashStyle.Dot
        End Select
        Return DashStyle.Solid
    End Function
    ''' <summary>
    ''' Inverse of GetGDIDashStyle. DashStyle.Custom has no case here and comes back as
    ''' LineDashStyle.Solid, so a custom dash pattern does not survive a round trip through these
    ''' two functions.
    ''' </summary>
    Public Shared Function FromGDIDashStyle(style As DashStyle) As LineDashStyle
        Select Case style
            Case DashStyle.Solid
                Return LineDashStyle.Solid
            Case DashStyle.Dash
                Return LineDashStyle.Dash
            Case DashStyle.DashDot
                Return LineDashStyle.DashDot
            Case DashStyle.DashDotDot
                Return LineDashStyle.DashDotDot
            Case DashStyle.Dot
                Return LineDashStyle.Dot
        End Select
        Return LineDashStyle.Solid
    End Function

    ''' <summary>
    ''' Attaches (enable True) or detaches (enable False) one handler on the change event of each
    ''' recognised editor among parent's direct children; controls inside nested containers are not
    ''' visited. AddHandler does not check for an existing subscription. Two enabling calls make the
    ''' handler fire twice per change, until two disabling calls remove it.
    ''' </summary>
    Public Shared Sub SetEvents(parent As Control, enable As Boolean, handler As EventHandler)
        ' The type tests run in order and the first match wins, so each control is wired to at
        ' most one event.
        For Each ctl As Control In parent.Controls
            If TypeOf ctl Is TextBox Then
                Dim txt = DirectCast(ctl, TextBox)
                If enable Then
                    AddHandler txt.TextChanged, handler
                Else
                    RemoveHandler txt.TextChanged, handler
                End If
            ElseIf TypeOf ctl Is StyledTextTextbox Then
                Dim txt = DirectCast(ctl, StyledTextTextbox)
                If enable Then
                    AddHandler txt.TitleChanged, handler
                Else
                    RemoveHandler txt.TitleChanged, handler
                End If
            ElseIf TypeOf ctl Is prilarix.Tools.Controls.PositionSelector Then
                Dim pos = DirectCast(ctl, prilarix.Tools.Controls.PositionSelector)
                Dim tbl As TableLayoutPanel = Nothing
                ' The selector itself is not wired. The handler goes on the Click of its first
                ' TableLayoutPanel child, and a selector with no such child is left alone.
                For Each subCtl As Object In pos.Controls
                    If TypeOf subCtl Is TableLayoutPanel Then
                        tbl = DirectCast(subCtl, TableLayoutPanel)
                        Exit For
                    End If
                Next
                If tbl IsNot Nothing Then
                    If enable Then
                        AddHandler tbl.Click, handler
                    Else
                        RemoveHandler tbl.Click, handler
                    End If
                End If
            ElseIf TypeOf ctl Is ComboBox Then
                Dim cmb = DirectCast(ctl, ComboBox)
                If enable Then
                    AddHandler cmb.SelectedIndexChanged, handler
                Else
                    RemoveHandler cmb.SelectedIndexChanged, handler
                End If
            ElseIf TypeOf ctl Is NumericUpDown Then
                Dim num = TryCast(ctl, NumericUpDown)
                If enable Then
                    AddHandler num.ValueChanged, handler
                Else
                    RemoveHandler num.ValueChanged, handler
                End If
            ElseIf TypeOf ctl Is prilarix.jwGraph.UserInterface.ColorEditor Then
                Dim col = TryCast(ctl, prilarix.jwGraph.UserInterface.ColorEditor)
                If enable Then
                    AddHandler col.SelectedColorChanged, handler
                Else
                    RemoveHandler col.SelectedColorChanged, handler
                End If
            ElseIf TypeOf ctl Is CheckBox Then
                Dim chk = TryCast(ctl, CheckBox)
                If enable Then
                    AddHandler chk.CheckedChanged, handler
                Else
                    RemoveHandler chk.CheckedChanged, handler
                End If
            ElseIf TypeOf ctl Is LanteTix_Shared.UserInterface.PaddingDisplayEditor Then
                Dim pad = TryCast(ctl, LanteTix_Shared.UserInterface.PaddingDisplayEditor)
                If enable Then
                    AddHandler pad.ValueChanged, handler
                Else
                    RemoveHandler pad.ValueChanged, handler
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' On OK, style becomes a Duplicate of the designer's selection, so the caller never holds the
    ''' instance the disposed designer worked on. On cancel, style is left as passed and False is
    ''' returned.
    ''' </summary>
    Public Shared Function EditOuterStyle(factory As GraphStyleControlFactory, parent As IWin32Window,
                                          overallStyle As GraphAreaStyle, overallScalingFactor As Single,
                                          ByRef style As GraphAreaStyle) As Boolean
        ' The designer and the form are both disposed by their Using blocks, whichever way the
        ' dialog closes.
        Using Designer As New GraphAreaStyleDesigner
            Designer.AcceptFactory(factory)
            Designer.SetOverallStyle(overallStyle, overallScalingFactor)
            Designer.SelectedStyle = style
            Using Form = factory.GetControlDisplayForm
                Form.SetHeaderText("Graph Area Style Designer")
                Form.ShowControl(Designer)
                If Form.ShowDialog(parent) = DialogResult.OK Then
                    style = Designer.SelectedStyle.Duplicate
                    Return True
                Else
                    Return False
                End If
            End Using
        End Using
        Return False
    End Function
    ''' <summary>
    ''' Same flow as EditOuterStyle, except that the designer is also told which axis it edits
    ''' before the style is assigned.
    ''' </summary>
    Public Shared Function EditAxisStyle(factory As GraphStyleControlFactory, parent As IWin32Window,
                                         overallStyle As GraphAreaStyle, overallScalingFactor As Single,
                                         axisSelection As AxisSelection,
                                         ByRef style As AxisStyle) As Boolean
        Using Designer As New AxisDesigner
            Designer.AcceptFactory(factory)
            Designer.SetOverallStyle(overallStyle, overallScalingFactor)
            Designer.SelectAxis(axisSelection)
            Designer.SelectedStyle = style
            Using Form = factory.GetControlDisplayForm
                Dim Header As String
                ' Any selection other than XAxis or Y1Axis gets the Y2 heading.
                If axisSelection = AxisSelection.XAxis Then
                    Header = "Axis Style Designer - X"
                ElseIf axisSelection = AxisSelection.Y1Axis Then
                    Header = "Axis Style Designer - Y1"
                Else
                    Header = "Axis Style Designer - Y2"
                End If
                Form.SetHeaderText(Header)
                Form.ShowControl(Designer)
                If Form.ShowDialog(parent) = DialogResult.OK Then
                    style = Designer.SelectedStyle.Duplicate
                    Return True
                Else
                    Return False
                End If
            End Using
        End Using
        Return False
    End Function
    ''' <summary>
    ''' Unlike the other designers, this one is given no overall area style or scaling factor;
    ''' otherwise it follows EditOuterStyle.
    ''' </summary>
    Public Shared Function EditPlotStyle(factory As GraphStyleControlFactory, parent As IWin32Window,
                                         ByRef style As PlotStyle) As Boolean
        Using Designer As New PlotStyleDesigner
            Designer.AcceptFactory(factory)
            Designer.SelectedStyle = style
            Using Form = factory.GetControlDisplayForm
                Form.SetHeaderText("Plot Style Designer")
                Form.ShowControl(Designer)
                If Form.ShowDialog(parent) = DialogResult.OK Then
                    style = Designer.SelectedStyle.Duplicate
                    Return True
                Else
                    Return False
                End If
            End Using
        End Using
        Return False
    End Function

    ''' <summary>
    ''' Follows EditOuterStyle: the edited SeriesStyle comes back as a Duplicate only when the
    ''' dialog ends with OK.
    ''' </summary>
    Public Shared Function EditSeriesStyle(factory As GraphStyleControlFactory, parent As IWin32Window,
                                           overallStyle As GraphAreaStyle, overallScalingFactor As Single,
                                           ByRef style As SeriesStyle) As Boolean
        Using Designer As New SeriesDesigner
            Designer.AcceptFactory(factory)
            Designer.SetOverallStyle(overallStyle, overallScalingFactor)
            Designer.SelectedStyle = style
            Using Form = factory.GetControlDisplayForm
                Form.SetHeaderText("Series Style Designer")
                Form.ShowControl(Designer)
                If Form.ShowDialog(parent) = DialogResult.OK Then
                    style = Designer.SelectedStyle.Duplicate
                    Return True
                Else
                    Return False
                End If
            End Using
        End Using
        Return False
    End Function
    ''' <summary>
    ''' Legend variant of EditOuterStyle; a cancelled dialog leaves style untouched and returns
    ''' False.
    ''' </summary>
    Public Shared Function EditLegendStyle(factory As GraphStyleControlFactory, parent As IWin32Window,
                                           overallStyle As GraphAreaStyle, overallScalingFactor As Single,
                                           ByRef style As LegendStyle) As Boolean
        Using Designer As New LegendDesigner
            Designer.AcceptFactory(factory)
            Designer.SetOverallStyle(overallStyle, overallScalingFactor)
            Designer.SelectedStyle = style
            Using Form = factory.GetControlDisplayForm
                Form.SetHeaderText("Legend Style Designer")
                Form.ShowControl(Designer)
                If Form.ShowDialog(parent) = DialogResult.OK Then
                    style = Designer.SelectedStyle.Duplicate
                    Return True
                Else
                    Return False
                End If
            End Using
        End Using
        Return False
    End Function

    ''' <summary>
    ''' Line variant of EditOuterStyle, with the same copy back on OK only.
    ''' </summary>
    Public Shared Function EditLineStyle(factory As GraphStyleControlFactory, parent As IWin32Window,
                                         overallStyle As GraphAreaStyle, overallScalingFactor As Single,
                                         ByRef style As LineStyle) As Boolean
        Using Designer As New LineDesigner
            Designer.AcceptFactory(factory)
            Designer.SetOverallStyle(overallStyle, overallScalingFactor)
            Designer.SelectedStyle = style
            Using Form = factory.GetControlDisplayForm
                Form.SetHeaderText("Line Style Designer")
                Form.ShowControl(Designer)
                If Form.ShowDialog(parent) = DialogResult.OK Then
                    style = Designer.SelectedStyle.Duplicate
                    Return True
                Else
                    Return False
                End If
            End Using
        End Using
        Return False
    End Function

    ''' <summary>
    ''' Uses the standard FontDialog rather than a designer. The dialog starts from the font that
    ''' style.Apply builds on the dialog's default font. On OK, style is replaced by a new
    ''' GraphFontStyle made from the chosen family name, its size in points and its FontStyle flags.
    ''' </summary>
    Public Shared Function EditFontStyle(parent As IWin32Window,
                                         ByRef style As GraphFontStyle) As Boolean
        Using dialog As New FontDialog
            dialog.Font = style.Apply(dialog.Font)
            If dialog.ShowDialog(parent) = DialogResult.OK Then
                Dim selectedFont = dialog.Font
                style = New GraphFontStyle() With {.FontName = selectedFont.FontFamily.Name,
                                                    .FontSizePts = selectedFont.SizeInPoints,
                                                    .FontTextStyle = selectedFont.Style}
                Return True
            Else
                Return False
            End If
        End Using
        Return False
    End Function
    ''' <summary>
    ''' Tick variant of EditAxisStyle: the axis is selected before the style is set, but the header
    ''' does not name the axis.
    ''' </summary>
    Public Shared Function EditTickStyle(factory As GraphStyleControlFactory, parent As IWin32Window,
                                         overallStyle As GraphAreaStyle, overallScaling As Single,
                                         axisSelection As AxisSelection,
                                         ByRef style As AxisTickStyle) As Boolean
        Using Designer As New AxisTicksDesigner
            Designer.AcceptFactory(factory)
            Designer.SetOverallStyle(overallStyle, overallScaling)
            Designer.SelectAxis(axisSelection)
            Designer.SelectedStyle = style
            Using Form = factory.GetControlDisplayForm
                Form.SetHeaderText("Axis Tick Style Designer")
                Form.ShowControl(Designer)
                If Form.ShowDialog(parent) = DialogResult.OK Then
                    style = Designer.SelectedStyle.Duplicate
                    Return True
                Else
                    Return False
                End If
            End Using
        End Using
        Return False
    End Function

    ''' <summary>
    ''' The designer starts from the graph names, the available plot styles and the current
    ''' assignments. On OK, the caller's collection object is kept and its contents are replaced by
    ''' the designer's list. Any code holding the same collection, such as the read-only
    ''' GraphStyleDefinition.PlotAssignments, sees the result.
    ''' </summary>
    Public Shared Function EditAssignments(factory As GraphStyleControlFactory, parent As IWin32Window,
                                            graphNames As GraphNameCollection, plotStyles As PlotStyleCollection,
                                            ByRef assignments As PlotAssignmentCollection) As Boolean
        Using Designer As New AssignmentDesigner
            Designer.Initialize(graphNames, plotStyles, assignments)
            Using Form = factory.GetControlDisplayForm
                Form.SetHeaderText("Plot Style Assignment")
                Form.ShowControl(Designer)
                If Form.ShowDialog(parent) = DialogResult.OK Then
                    Dim Res = Designer.GetPlotAssignments
                    ' The collection is cleared and refilled rather than swapped, so the reference
                    ' the caller passed still points at the same object.
                    assignments.Clear()
                    For Each item In Res
                        assignments.Add(item)
                    Next
                    Return True
                Else
                    Return False
                End If
            End Using
        End Using
        Return False
    End Function

End Class
End Namespace
