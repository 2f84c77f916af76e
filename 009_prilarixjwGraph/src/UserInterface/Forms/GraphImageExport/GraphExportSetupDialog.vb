' Lets the user export a chart as a clipboard image, a PNG file or an SVG file, and keeps the
' dialog's choices as an XML user setting. ShowDialog stores the chart and fills the child
' controls, and it must run before any export because PerformExport needs that chart. An export
' asks for a file name, snapshots the chart in a ChartState, applies the chosen titles, legend and
' background, and forces the chart area to the export size. It then renders through the bitmap or
' SVG path and restores the snapshot in a Finally block. GetSettings and SetSettings map the same
' fields between the controls and an ExportSettings object, and Save and Load go through these two
' methods.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Xml.Serialization
Imports prilarix.jwGraph.Classes.GraphMessages
Imports prilarix.Tools

Namespace UserInterface.Forms.GraphImageExport
Class GraphExportSetupDialog

    ''' <summary>
    ''' Set only by ShowDialog and Nothing before it; PerformExport throws when it is still Nothing.
    ''' </summary>
    Private chart As jwGraphControl

    ''' <summary>
    ''' Shadows the base ShowDialog, so a call through a Form reference reaches the base version and
    ''' leaves the chart field unset. The size control starts from the chart's current on-screen
    ''' size.
    ''' </summary>
    Public Shadows Function ShowDialog(parent As IWin32Window, chart As jwGraphControl) As DialogResult
        Me.chart = chart
        ImageSizeControl1.Initialize(chart.Size)
        AxisLegendEditControl1.Initialize(chart)
        Return MyBase.ShowDialog(parent)
    End Function

#Region "Save / load"

    ''' <summary>
    ''' Serializes the current control values to an XML string and stores it in the ExportSettings
    ''' user setting. My.Settings.Save persists it, so LoadSettings can read it back in a later
    ''' session. Failures are reported as a warning box instead of being raised.
    ''' </summary>
    Private Sub SaveSettings()

        Dim currentSettings = GetSettings()
        Try
            Using sw = New StringWriter()
                Dim ser = New XmlSerializer(GetType(ExportSettings))
                ser.Serialize(sw, currentSettings)
                My.Settings.ExportSettings = sw.GetStringBuilder().ToString()
                My.Settings.Save()
                MessageBox.Show(Me.ParentForm, "The settings were saved successfully. You can recall them using the Load button!", "Settings saved", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Using
        Catch ex As Exception
            MessageBox.Show(Me.ParentForm, $"The settings could not be saved: {ex.Message}", "Saving the settings failed", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' A null or empty stored string means nothing was ever saved, so the method shows a message
    ''' and touches no control. A deserialization failure is caught and reported, and the controls
    ''' keep their current values.
    ''' </summary>
    Private Sub LoadSettings()

        If String.IsNullOrEmpty(My.Settings.ExportSettings) Then
            MessageBox.Show(Me.ParentForm, $"No export settings are currently saved.", "No settings saved", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Using sr = New StringReader(My.Settings.ExportSettings)
            Dim ser = New XmlSerializer(GetType(ExportSettings))
            Try
                Dim settings = CType(ser.Deserialize(sr), ExportSettings)
                SetSettings(settings)
                MessageBox.Show(Me.ParentForm, $"The settings were loaded successfully!", "Settings loaded", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                MessageBox.Show(Me.ParentForm, $"The stored settings could not be loaded: {ex.Message}", "Failed to load settings", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End Using
    End Sub

    Private Sub BtnSave_Click(sender As Object, e As EventArgs) Handles BtnSave.Click
        SaveSettings()
    End Sub

    Private Sub BtnLoad_Click(sender As Object, e As EventArgs) Handles BtnLoad.Click
        LoadSettings()
    End Sub
#End Region

#Region "Settings"
    ''' <summary>
    ''' Pushes each stored value back into the three child controls. The background colour is
    ''' rebuilt from its four stored ARGB components.
    ''' </summary>
    Private Sub SetSettings(settings As ExportSettings)

        With settings
            ImageSizeControl1.SetFixedSize(New Size(.ImageWidth, .ImageHeight))
            ImageSizeControl1.ScaleInnerGraph = .ScaleInnerArea

            GraphLayoutControl1.ScaleGraphElements = .ScaleGraphElements
            GraphLayoutControl1.OnlyScaleUp = .OnlyScaleUp
            GraphLayoutControl1.FixedScalingFactor = .FixedScale
            GraphLayoutControl1.UseFixedScaling = .DoFixedScale
            GraphLayoutControl1.ChangeBackground = .WhiteBackground
            GraphLayoutControl1.OverrideColor = Color.FromArgb(.OverrideBackA, .OverrideBackR, .OverrideBackG, .OverrideBackB)
            GraphLayoutControl1.ShowLegend = .ShowLegend
            GraphLayoutControl1.KeepLegendOpen = .ForceLegendOpen

            AxisLegendEditControl1.OverrideX = .DoOverrideXTitle
            AxisLegendEditControl1.OverrideXTitle = .OverXTitle
            AxisLegendEditControl1.OverrideY1 = .DoOverrideY1Title
            AxisLegendEditControl1.OverrideY1Title = .OverY1Title
            AxisLegendEditControl1.OverrideY2 = .DoOverrideY2Title
            AxisLegendEditControl1.OverrideY2Title = .OverY2Title

            ' Numeric format codes mirror those written by GetSettings: 1 is clipboard, 2 is file
            ' and 3 is SVG. For example, a stored 3 checks rbToSvg. Any other number, such as 0
            ' from a hand-edited setting, falls back to the clipboard.
            If .Format = 1 Then
                Target = ExportTarget.Clipboard
            ElseIf .Format = 2 Then
                Target = ExportTarget.File
            ElseIf .Format = 3 Then
                Target = ExportTarget.SVG
            Else
                Target = ExportTarget.Clipboard 'Default (hm..?)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Width and height come from GetSelectedSize, not straight from the size control. With
    ''' ScaleInnerGraph on, the stored size is therefore the computed outer image size.
    ''' GetSelectedSize also needs the chart, so this call depends on ShowDialog having run.
    ''' </summary>
    Private Function GetSettings() As ExportSettings

        Dim selectedSize = GetSelectedSize(chart)

        Dim settings = New ExportSettings()
        With settings
            .ImageWidth = selectedSize.Width
            .ImageHeight = selectedSize.Height
            .ScaleInnerArea = ImageSizeControl1.ScaleInnerGraph

            .ScaleGraphElements = GraphLayoutControl1.ScaleGraphElements
            .OnlyScaleUp = GraphLayoutControl1.OnlyScaleUp
            .FixedScale = GraphLayoutControl1.FixedScalingFactor
            .DoFixedScale = GraphLayoutControl1.UseFixedScaling
            .WhiteBackground = GraphLayoutControl1.ChangeBackground
            ' The colour is split into separate A, R, G and B bytes, and SetSettings joins them
            ' again with Color.FromArgb.
            .OverrideBackA = GraphLayoutControl1.OverrideColor.A
            .OverrideBackR = GraphLayoutControl1.OverrideColor.R
            .OverrideBackG = GraphLayoutControl1.OverrideColor.G
            .OverrideBackB = GraphLayoutControl1.OverrideColor.B
            .ShowLegend = GraphLayoutControl1.ShowLegend
            .ForceLegendOpen = GraphLayoutControl1.KeepLegendOpen

            .DoOverrideXTitle = AxisLegendEditControl1.OverrideX
            .OverXTitle = AxisLegendEditControl1.OverrideXTitle
            .DoOverrideY1Title = AxisLegendEditControl1.OverrideY1
            .OverY1Title = AxisLegendEditControl1.OverrideY1Title
            .DoOverrideY2Title = AxisLegendEditControl1.OverrideY2
            .OverY2Title = AxisLegendEditControl1.OverrideY2Title

            If Target = ExportTarget.Clipboard Then
                .Format = 1
            ElseIf Target = ExportTarget.File Then
                .Format = 2
            ElseIf Target = ExportTarget.SVG Then
                .Format = 3
            Else
                .Format = 1 'Default (hm..?)
            End If
        End With

        Return settings
    End Function

#End Region

#Region "Export image"
    ''' <summary>
    ''' Never persisted directly. The settings store the numeric Format codes, so reordering these
    ''' members does not change saved data.
    ''' </summary>
    Private Enum ExportTarget
        File
        Clipboard
        SVG
    End Enum

    ''' <summary>
    ''' Carries an export result out of the Try/Finally block, so the message box appears only after
    ''' the chart state has been restored. When Cancel is True, no message is shown.
    ''' </summary>
    Private Class MessageBoxData
        Public Sub New(text As String, title As String, success As Boolean, cancel As Boolean)
            Me.Text = text
            Me.Title = title
            Me.Success = success
            Me.Cancel = cancel
        End Sub

        Public Property Text As String
        Public Property Title As String
        Public Property Success As Boolean
        Public Property Cancel As Boolean
    End Class

    ''' <summary>
    ''' Reads and writes the three radio buttons. The getter returns SVG whenever neither the
    ''' clipboard nor the file button is checked. The setter treats any value other than Clipboard
    ''' or File as SVG.
    ''' </summary>
    Private Property Target As ExportTarget
        Get
            If rbToClip.Checked Then Return ExportTarget.Clipboard
            If rbToFile.Checked Then Return ExportTarget.File
            Return ExportTarget.SVG
        End Get
        Set(value As ExportTarget)
            If value = ExportTarget.Clipboard Then rbToClip.Checked = True : Return
            If value = ExportTarget.File Then rbToFile.Checked = True : Return
            rbToSvg.Checked = True
        End Set
    End Property

    Private Sub PerformExport()

        Dim chart = Me.chart

        If chart Is Nothing Then
            Throw New InvalidOperationException("Dialog was not shown with the ShowDialog function.")
        End If

        Dim filename = String.Empty

        ' The file name is asked for before the chart is touched, so a cancelled save dialog
        ' leaves the chart unchanged. A clipboard export keeps the empty file name, which the
        ' bitmap path does not use.
        If Target = ExportTarget.File Then
            Using dlg = New SaveFileDialog()
                dlg.Filter = "PNG images|*.png"
                dlg.AddExtension = True
                dlg.DefaultExt = ".png"

                If dlg.ShowDialog(Me) = DialogResult.Cancel Then Exit Sub
                filename = dlg.FileName
            End Using
        ElseIf Target = ExportTarget.SVG Then
            Using dlg = New SaveFileDialog()
                dlg.Filter = "SVG images|*.svg"
                dlg.AddExtension = True
                dlg.DefaultExt = ".svg"

                If dlg.ShowDialog(Me) = DialogResult.Cancel Then Exit Sub
                filename = dlg.FileName
            End Using
        End If

        ' The snapshot must be taken before ApplyGraphSettings changes the chart. The Finally
        ' block restores it and resumes layout even if rendering throws, and such an exception
        ' still propagates after the restore.
        Dim savedState = New ChartState(chart)
        Dim msgData As MessageBoxData = Nothing
        Try
            chart.SuspendLayout()

            ApplyGraphSettings(chart)
            Dim selectedSize As Size = GetSelectedSize(chart)

            ' Forcing the chart area to the export rectangle makes DoAutoScale compute the axes
            ' for the output size rather than the on-screen size. Restore switches the override
            ' off and reapplies the saved axis limits.
            chart.DoOverrideChartArea = True
            chart.OverrideChartAreaRectangle = New Rectangle(0, 0, selectedSize.Width, selectedSize.Height)
            chart.DoAutoScale()

            msgData = PerformExport(chart, selectedSize, filename)

        Finally
            savedState.Restore(chart)
            chart.ResumeLayout()
        End Try

        ' Runs after the Finally block, so the user sees the result with the chart already back in
        ' its on-screen state. Success uses the information icon and failure the error icon.
        If msgData IsNot Nothing AndAlso Not msgData.Cancel Then
            Dim msgIcon As MessageBoxIcon = If(msgData.Success, MessageBoxIcon.Information, MessageBoxIcon.Error)
            MessageBox.Show(Me, msgData.Text, msgData.Title, MessageBoxButtons.OK, msgIcon)
        End If

    End Sub

    Private Sub BtnExport_Click(sender As Object, e As EventArgs) Handles BtnExport.Click

        PerformExport()

    End Sub


    ''' <summary>
    ''' Clipboard and File both render a bitmap; only SVG takes the SVG path. The filename is
    ''' ignored for the clipboard.
    ''' </summary>
    Private Function PerformExport(chart As jwGraphControl, size As Size, filename As String) As MessageBoxData
        If Target = ExportTarget.SVG Then
            Return PerformExportSVG(chart, size, filename)
        Else
            Return PerformExportBitmap(chart, size, filename)
        End If
    End Function


    ''' <summary>
    ''' Fixed scaling uses the user's factor alone, while the other mode lets the chart scale
    ''' elements to the size, optionally only upward. Rendering errors are not caught here and
    ''' propagate to PerformExport. The bitmap is disposed in the Finally block after it is copied
    ''' or saved, and the null-conditional guards the case where rendering failed.
    ''' </summary>
    Private Function PerformExportBitmap(chart As jwGraphControl, size As Size, filename As String) As MessageBoxData

        Dim bmp As Bitmap = Nothing
        Try
            If GraphLayoutControl1.UseFixedScaling Then
                bmp = chart.GetGraphImageFixedScale(size, GraphLayoutControl1.FixedScalingFactor)
            Else
                bmp = chart.GetGraphImage(size, GraphLayoutControl1.ScaleGraphElements, GraphLayoutControl1.OnlyScaleUp)
            End If

            If Target = ExportTarget.Clipboard Then
                Try
                    GeneralTools.SetImageToClipboardAdvanced(bmp)
                    Return New MessageBoxData("Image was placed into the clipboard!", "Success", True, False)
                Catch ex As Exception
                    Return New MessageBoxData("The clipboard operation was not successful." + vbCrLf + "Please try again.", "Clipboard error", False, False)
                End Try

            Else
                Try
                    bmp.Save(filename, ImageFormat.Png)
                    ' Runs only after a successful save, and OpenSavedFile swallows its own
                    ' errors, so a file that cannot be opened is still reported as saved.
                    OpenSavedFile(filename)
                    Return New MessageBoxData("Image was save successfully!", "Success", True, False)
                Catch ex As Exception
                    Return New MessageBoxData("An error occured while saving the image:" + vbCrLf + vbCrLf + ex.Message, "Export error", False, False)
                End Try
            End If
        Finally
            bmp?.Dispose()
        End Try

    End Function


    ''' <summary>
    ''' The scaling choice matches the bitmap path. SvgGdiNotImpl, raised by the SvgNet library for
    ''' an unsupported drawing call, is reported with the method name. Other rendering errors are
    ''' reported with their message. Write errors are caught in the inner Try, so the outer handlers
    ''' only see rendering failures.
    ''' </summary>
    Private Function PerformExportSVG(chart As jwGraphControl, size As Size, filename As String) As MessageBoxData

        Try
            Dim svgData As String = String.Empty
            If GraphLayoutControl1.UseFixedScaling Then
                svgData = chart.GetSVGImageFixedScale(size, GraphLayoutControl1.FixedScalingFactor)
            Else
                svgData = chart.GetSVGImage(size, GraphLayoutControl1.ScaleGraphElements, GraphLayoutControl1.OnlyScaleUp)
            End If
            Try
                File.WriteAllText(filename, svgData)
                OpenSavedFile(filename)
                Return New MessageBoxData("SVG image saved successfully!", "Success", True, False)
            Catch ex As Exception
                Return New MessageBoxData("An error occured while saving the image:" + vbCrLf + vbCrLf + ex.Message, "Export error", False, False)
            End Try
        Catch ex As SvgNet.SvgGdi.SvgGdiNotImpl
            Dim err = "One of the chart features is incompatible for SVG export: " + ex.Method
            Return New MessageBoxData("An error occured while saving the SVG image:" + err, "Export error", False, False)
        Catch ex As Exception
            Dim err = "Error while creating the SVG image: " + ex.Message
            Return New MessageBoxData("An error occured while saving the SVG image:" + err, "Export error", False, False)
        End Try

    End Function
 

    ''' <summary>
    ''' Opens the saved file with its associated program; where none is registered the file
    ''' stays saved and nothing is reported.
    ''' </summary>
    Private Shared Sub OpenSavedFile(filename As String)
        Try
            Process.Start(filename)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Snapshot of every chart property the export path changes: colours, scaling, axis titles,
    ''' legend, per-series legend entries, axis limits and messages. Restore writes them back.
    ''' </summary>
    Private Class ChartState
        Public Sub New(chart As jwGraphControl)
            Me.GraphBackColor = chart.GraphBackColor
            Me.TopLeftColor = chart.TopLeftColor
            Me.BottomRightColor = chart.BottomRightColor
            Me.Scaling = chart.ScalingFactor

            Me.OverrideX = chart.XAxis.DoOverrideTitle
            Me.OverrideXTitle = chart.XAxis.OverrideTitle
            Me.OverrideY1 = chart.Y1Axis.DoOverrideTitle
            Me.OverrideY1Title = chart.Y1Axis.OverrideTitle
            Me.OverrideY2 = chart.Y2Axis.DoOverrideTitle
            Me.OverrideY2Title = chart.Y2Axis.OverrideTitle

            Me.LegendVisible = chart.Legend.EnableLegend
            Me.ForceLegendOpen = chart.Legend.LegendAlwaysVisible
            Me.HideLegendTitle = chart.Legend.HideTitle
            Me.LegendTitle = chart.Legend.LegendTitle

            ' Each entry keeps a reference to its series, and Restore matches by that reference,
            ' not by name.
            Me._LegendTexts = New List(Of LegendText)()
            For Each s In chart.Series
                LegendTexts.Add(New LegendText(s.Name, s.LegendText, s) With {.Exclude = Not s.IsVisibleInLegend})
            Next

            ' The axis limits are captured because DoAutoScale during export recalculates them.
            Me.Limits = jwGraphControl.AxisBoundSet.FromGraph(chart)

            ' The messages are copied into a separate list because Restore clears chart.Messages
            ' before re-adding them; a shared collection would be emptied by that Clear.
            Me._Messages = New List(Of GraphMessage)()
            For Each msg In chart.Messages
                Me.Messages.Add(msg)
            Next
        End Sub

        Private Property GraphBackColor As Color
        Private Property TopLeftColor As Color
        Private Property BottomRightColor As Color
        Private Property Scaling As Double

        Private Property OverrideX As Boolean
        Private Property OverrideXTitle As String
        Private Property OverrideY1 As Boolean
        Private Property OverrideY1Title As String
        Private Property OverrideY2 As Boolean
        Private Property OverrideY2Title As String

        Private Property LegendVisible As Boolean
        Private Property ForceLegendOpen As Boolean
        Private Property HideLegendTitle As Boolean
        Private Property LegendTitle As String
        Private ReadOnly Property LegendTexts As List(Of LegendText)

        Private Property Limits As jwGraphControl.AxisBoundSet

        Private ReadOnly Property Messages As List(Of GraphMessage)

        ''' <summary>
        ''' Switches the chart-area override off and reapplies the captured axis limits to undo the
        ''' export layout. Series added after the snapshot have no matching entry and keep their
        ''' current legend text. Exit For stops at the first entry whose reference matches.
        ''' </summary>
        Public Sub Restore(chart As jwGraphControl)
            chart.GraphBackColor = Me.GraphBackColor
            chart.TopLeftColor = Me.TopLeftColor
            chart.BottomRightColor = Me.BottomRightColor
            chart.ScalingFactor = Me.Scaling
            chart.DoOverrideChartArea = False
            Me.Limits.ApplyTo(chart)

            chart.XAxis.DoOverrideTitle = Me.OverrideX
            chart.XAxis.OverrideTitle = Me.OverrideXTitle
            chart.Y1Axis.DoOverrideTitle = Me.OverrideY1
            chart.Y1Axis.OverrideTitle = Me.OverrideY1Title
            chart.Y2Axis.DoOverrideTitle = Me.OverrideY2
            chart.Y2Axis.OverrideTitle = Me.OverrideY2Title

            chart.Legend.EnableLegend = Me.LegendVisible
            chart.Legend.LegendAlwaysVisible = Me.ForceLegendOpen
            chart.Legend.HideTitle = Me.HideLegendTitle
            chart.Legend.LegendTitle = Me.LegendTitle
            For Each s In chart.Series
                For Each textEntry In LegendTexts
                    If textEntry.SourceSeries Is s Then
                        s.LegendText = textEntry.Title
                        s.IsVisibleInLegend = Not textEntry.Exclude
                        Exit For
                    End If
                Next
            Next

            ' Replaces whatever messages are present with the captured ones, keeping each
            ' message's GUID, text and sort order.
            chart.Messages.Clear()
            For Each m In Messages
                chart.Messages.SetMessage(m.GUID, m.Message, m.SortOrder)
            Next

        End Sub

    End Class

    ''' <summary>
    ''' The background is changed only when requested, and then the two gradient corner colours and
    ''' the graph back colour all get the same override colour. Axis titles and legend settings are
    ''' always applied.
    ''' </summary>
    Private Sub ApplyGraphSettings(chart As jwGraphControl)

        If GraphLayoutControl1.ChangeBackground Then
            chart.TopLeftColor = GraphLayoutControl1.OverrideColor
            chart.BottomRightColor = GraphLayoutControl1.OverrideColor
            chart.GraphBackColor = GraphLayoutControl1.OverrideColor
        End If

        chart.XAxis.DoOverrideTitle = AxisLegendEditControl1.OverrideX
        chart.XAxis.OverrideTitle = AxisLegendEditControl1.OverrideXTitle
        chart.Y1Axis.DoOverrideTitle = AxisLegendEditControl1.OverrideY1
        chart.Y1Axis.OverrideTitle = AxisLegendEditControl1.OverrideY1Title
        chart.Y2Axis.DoOverrideTitle = AxisLegendEditControl1.OverrideY2
        chart.Y2Axis.OverrideTitle = AxisLegendEditControl1.OverrideY2Title

        Dim legendTexts = AxisLegendEditControl1.LegendTexts

        chart.Legend.EnableLegend = GraphLayoutControl1.ShowLegend
        chart.Legend.LegendAlwaysVisible = GraphLayoutControl1.KeepLegendOpen
        ' Entry 0 of the legend text list drives the legend title and its visibility, so the list
        ' must hold at least one entry.
        chart.Legend.HideTitle = legendTexts(0).Exclude
        chart.Legend.LegendTitle = legendTexts(0).Title
        ' Series are matched by reference. There is no Exit For here, so if several entries point
        ' at one series, the last one wins.
        For Each s In chart.Series
            For Each textEntry In legendTexts
                If textEntry.SourceSeries Is s Then
                    s.LegendText = textEntry.Title
                    s.IsVisibleInLegend = Not textEntry.Exclude
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns the size typed by the user unless ScaleInnerGraph is set. In that case the outer
    ''' image size is adjusted so that the chart's inner area reaches the typed size.
    ''' </summary>
    Private Function GetSelectedSize(chart As jwGraphControl) As Size
        Dim resultSize = ImageSizeControl1.DefinedSize

        If ImageSizeControl1.ScaleInnerGraph Then
            Dim targetSize = resultSize

            ' Okay, this is ugly: 
            ' We need to figure out how large to make the chart to result in the desired graph size, 
            ' since just to scaling factor "of chart to size" doesn't correlate to the inner bounds if ShowInnerBorder is active. 
            ' So we initially just take the size and start here iteratively increasing/decreasing the image size until the 
            ' required graph area is reached:
            Dim imageSize2 = New Rectangle(0, 0, resultSize.Width, resultSize.Height)
            ' The scaling factor is recomputed for every candidate size because, with
            ' ScaleGraphElements on, it depends on the image size.
            Dim scalingFactor As Double = GetScalingFactor(chart, imageSize2.Size)

            Dim graphArea = chart.GetInnerChartAreaCustomScale(imageSize2, scalingFactor)
            ' Each pass adds the remaining shortfall to the image size. Example: target 800x600
            ' with an inner area of 740x560 gives w=60 and h=40, so the next try is 860x640. The
            ' loop ends when the area matches the target or when no change was needed, and after
            ' at most 51 passes otherwise.
            For i = 0 To 50
                Dim w = targetSize.Width - graphArea.Width
                Dim h = targetSize.Height - graphArea.Height

                resultSize = New Size(resultSize.Width + w, resultSize.Height + h)

                imageSize2 = New Rectangle(0, 0, resultSize.Width, resultSize.Height)
                scalingFactor = GetScalingFactor(chart, imageSize2.Size)
                graphArea = chart.GetInnerChartAreaCustomScale(imageSize2, scalingFactor)

                If (graphArea.Width = targetSize.Width AndAlso graphArea.Height = targetSize.Height) OrElse 
                    (w = 0 AndAlso h = 0) Then Exit For
            Next

        End If

        Return resultSize
    End Function
    ''' <summary>
    ''' Uses the same three-way choice as the renderers, so the size search predicts the real
    ''' layout. A fixed factor is used as is. Element scaling multiplies the chart's own factor by
    ''' the size-based factor, so 1.5 times 2 gives 3. Otherwise the chart's own factor is returned
    ''' unchanged.
    ''' </summary>
    Private Function GetScalingFactor(chart As jwGraphControl, imageSize As Size) As Double

        If GraphLayoutControl1.UseFixedScaling Then
            Return GraphLayoutControl1.FixedScalingFactor
        ElseIf GraphLayoutControl1.ScaleGraphElements Then
            Dim onlyScaleUp = GraphLayoutControl1.OnlyScaleUp
            Return chart.ScalingFactor * chart.GetImageSizeScalingFactor(imageSize, onlyScaleUp)
        Else
            Return chart.ScalingFactor
        End If

    End Function
#End Region

End Class
End Namespace
