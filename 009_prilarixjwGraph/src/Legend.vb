' Builds and paints a graph legend: a title, then, when expanded, one line per displayable series
' with its marker and text. GetLegendBounds measures the same rows DrawLegend draws and places the
' box at one of eight positions inside the plot area. DrawLegend paints in legend-local
' coordinates, so its drawing starts at (0,0). Both methods call SelectDisplaySeries, which
' filters the series and cuts out a scroll window of at most MaximumLineCount rows. That window
' rests on the shared scrollIndex and lastPaintLineCount fields, which ScrollUp and ScrollDown
' move.
Option Strict On

Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports SvgNet.SvgGdi
Imports System.Drawing.Drawing2D
Imports System.Collections.Generic
Imports prilarix.Tools
Imports System.Drawing.Text

<Designer(GetType(System.ComponentModel.Design.ComponentDesigner)), TypeConverter(GetType(ExpandableObjectConverter))>
Public Class Legend
    Implements IDisposable

    ''' <summary>
    ''' Appended to truncated series text, and drawn as a row of its own when rows above or below
    ''' the visible window are hidden.
    ''' </summary>
    Private Const ADDITEXT As String = "..."

#Region " Internal Fields "
    ''' <summary>
    ''' Count of displayable series seen on the last selection; a change in this count sends the
    ''' scroll window back to the top.
    ''' </summary>
    Private lastPaintLineCount As Integer = 0
    ''' <summary>
    ''' First row of the scroll window. ScrollDown can push it past the end; SelectDisplaySeries
    ''' pulls it back on the next measure or paint.
    ''' </summary>
    Private scrollIndex As Integer = 0
    Private maxNumLines As Integer = 10
    Private maxLegendTextLength As Integer = 50
#End Region

#Region " Constructor "
    ''' <summary>
    ''' Parent must be set before measuring or painting, because every size goes through Parent's
    ''' scaling helpers. The Font created here is disposed by Dispose.
    ''' </summary>
    Public Sub New(Parent As jwGraphControl)
        MyBase.New()
        Me.Parent = Parent
        EnableLegend = True
        HideTitle = False
        LegendTitle = "Legend"
        isExpanded = False
        LegendAlwaysVisible = False
        LegendPosition = enumLegendPosition.TopRight
        Font = New Drawing.Font("Arial", 10)
        MaximumLineCount = 10
        MaximumLegendTextLength = 50
        LegendBackColor = Color.White
        TextColor = Color.Black
        BorderColor = Color.Black
    End Sub
#End Region

#Region " Legend related properties "

    Private _Parent As jwGraphControl
    Public Property Parent() As jwGraphControl
        Get
            Return _Parent
        End Get
        Set
            _Parent = Value
        End Set
    End Property

    ''' <summary>
    ''' Show the legend on screen (default True)
    ''' </summary>
    Private _EnableLegend As Boolean
    Public Property EnableLegend() As Boolean
        Get
            Return _EnableLegend
        End Get
        Set
            _EnableLegend = Value
        End Set
    End Property

    ''' <summary>
    ''' Hide the legend title, but still show on legend (default False)
    ''' </summary>
    Public Property HideTitle As Boolean = False

    ''' <summary>
    ''' Show the full legend text on the Graph Control (default False)
    ''' </summary>
    Private _isExpanded As Boolean
    Public Property isExpanded() As Boolean
        Get
            Return _isExpanded
        End Get
        Set
            _isExpanded = Value
        End Set
    End Property

    ''' <summary>
    ''' The Legend title is only displayed if HideTitle = False (default 'Legend')
    ''' </summary>
    Private _LegendTitle As String
    Public Property LegendTitle() As String
        Get
            Return _LegendTitle
        End Get
        Set
            _LegendTitle = Value
        End Set
    End Property

    ''' <summary>
    ''' The maximum number of lines visible in the legend, when the legend is expanded.
    ''' </summary>
    Public Property MaximumLineCount As Integer
        Get
            Return maxNumLines
        End Get
        Set
            If Value <> maxNumLines Then
                ' Values below 1 become 1, so at least one series row is always shown when the
                ' legend is expanded, e.g. 0 or -3 gives 1.
                maxNumLines = Math.Max(1, Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The maximum number of characters to display in the legend text
    ''' </summary>
    Public Property MaximumLegendTextLength As Integer
        Get
            Return maxLegendTextLength
        End Get
        Set
            ' Value = 0 means no control of number of characters
            If Value <> maxLegendTextLength Then
                ' Negative values become 0, and GetLegendText treats 0 as no truncation.
                maxLegendTextLength = Math.Max(0, Value)
            End If
        End Set
    End Property


    Public Property Font As Font

    ''' <summary>
    ''' The Legend displays the EnableLegend button (on/off)
    ''' But if LegendAlwaysVisible = True then the legend is shown irrespective.
    ''' </summary>
    <Category("Graph Layout and Style")>
    Public Property LegendAlwaysVisible As Boolean

    ''' <summary>
    ''' The Legend position on the Graph
    ''' </summary>
    <Category("Graph Layout and Style")>
    Public Property LegendPosition As enumLegendPosition

    <Category("Graph Layout and Style")>
    Public Property TextColor As Color

    <Category("Graph Layout and Style")>
    Public Property LegendBackColor As Color

    <Category("Graph Layout and Style")>
    Public Property BorderColor As Color

    ''' <summary>
    ''' Defines the Legend position for the Graph.
    ''' </summary>
    Public Enum enumLegendPosition
        TopLeft
        Top
        TopRight
        Left
        Right
        BottomLeft
        Bottom
        BottomRight
    End Enum

    ''' <summary>
    ''' Returns the legend rectangle relative to the top-left of LegendBounds, because only the
    ''' width and height of LegendBounds enter the position math. Its height follows the same row
    ''' steps DrawLegend uses, so the box fits the painted rows.
    ''' </summary>
    Public Function GetLegendBounds(g As IGraphics, LegendBounds As Rectangle, Series As IEnumerable(Of Series),
                                    maxWidth As Integer) As RectangleF

        Dim scaledAxisThickness As Single = Parent.ScaleSingle(Parent.AxisThickness)

        ' The scaled fonts are new objects created for this call and disposed when it ends. The
        ' underline font exists only so the title is measured in the same face DrawLegend draws it
        ' in.
        Using LEGENDFONT = Parent.ScaleFont(Font)

            Using underlineFont As New Font(Me.Font, FontStyle.Underline)

                Using ADDITIONALTEXTFONT = Parent.ScaleFont(underlineFont)

                    ' A collapsed legend is sized for the title alone. The series rows and scroll
                    ' rows are measured only when it is expanded or forced visible.
                    Dim ExpandLegend As Boolean = Me.isExpanded Or Me.LegendAlwaysVisible

                    Dim YPOS As Single = Parent.ScaleSingle(3) ' 3 pixels at 96 dpi
                    Dim LINEGAP As Single = Parent.ScaleSingle(3) ' 3 pixels at 96 dpi
                    Dim XMargin As Single = Parent.ScaleSingle(3) ' 3 pixels at 96 dpi

                    Dim legendText As String
                    If Not HideTitle Then
                        legendText = LegendTitle
                    Else
                        legendText = ""
                    End If

                    Dim gh As New StyledTextRenderer.TextStyledRenderer
                    gh.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit

                    Dim size = gh.MeasureStringBounds(g, legendText, ADDITIONALTEXTFONT, New PointF(0, 0))

                    ' A title that measures with no height adds no row and no gap.
                    If size.Height > 0 Then
                        YPOS += size.Height - size.Y + LINEGAP
                    End If
                    Dim approximateTextWidth As Single = size.Width - size.X
                    Dim approximateLegendWidth As Integer
                    Dim approximateLegendHeight As Integer

                    Dim XPOSN As Single
                    If ExpandLegend Then
                        Dim subsetOfSeries = Me.SelectDisplaySeries(Series)
                        Dim seriesToDisplay = subsetOfSeries.Item1

                        Dim additionalHeight As Single = 0
                        With subsetOfSeries
                            ' Reserves one row plus gap for each scroll indicator. Item2 is the
                            ' row above the series and Item3 the row below, matching the rows
                            ' DrawLegend prints.
                            If .Item2 OrElse .Item3 Then
                                ' add blank line of '...'  if we are scrolling
                                Dim itemHeight = gh.MeasureStringBounds(g, ADDITEXT, LEGENDFONT).Height
                                additionalHeight += If(.Item3, itemHeight + LINEGAP, 0) ' add line to indicate more scrolling to bottom
                                additionalHeight += If(.Item2, itemHeight + LINEGAP, 0) ' add line to indicate scroll to top
                            End If
                        End With

                        YPOS += additionalHeight

                        For Each S In seriesToDisplay

                            Dim ss = gh.MeasureStringBounds(g, GetLegendText(S), LEGENDFONT)
                            Dim sz = ss.Size

                            approximateTextWidth = Math.Max(sz.Width, approximateTextWidth)
                            ' Steps down by the measured height less its top offset, plus the gap,
                            ' which is the same step DrawLegend takes per series row.
                            YPOS += sz.Height + LINEGAP - ss.Y
                        Next
                    End If

                    ' larger ScalingFactors will have larger legend text and larger scrollbars
                    XPOSN = Parent.ScaleInt(1) + scaledAxisThickness ' 1 pixel at 96 dpi

                    'SCROLLBAR Size in points at 96 dpi
                    approximateLegendWidth = CInt(approximateTextWidth + Parent.ScaleSingle(28) + 2 * XMargin)
                    ' Caps the width at maxWidth. Text wider than this is clipped by DrawLegend
                    ' rather than widening the box.
                    approximateLegendWidth = Math.Min(approximateLegendWidth, maxWidth)
                    approximateLegendHeight = CInt(YPOS - Parent.ScaleSingle(5) + 2 * XMargin)

                    ' One pixel narrower and shorter than the area, so a box placed at the right
                    ' or bottom edge keeps its border inside.
                    Dim b As Rectangle = New System.Drawing.Rectangle(LegendBounds.X, LegendBounds.Y, LegendBounds.Width - 1, LegendBounds.Height - 1)
                    Dim TL As PointF


                    ' XPOSN is the inset from the edges (1 scaled pixel plus the axis thickness).
                    ' Math.Max stops a legend wider or taller than the area from getting a
                    ' negative origin. For example, TopRight with b.Width 400, legend width 150
                    ' and XPOSN 2 gives X = 248.
                    Select Case LegendPosition
                        Case enumLegendPosition.TopLeft
                            TL = New PointF(XPOSN, XPOSN)
                        Case enumLegendPosition.Top
                            ' Centred horizontally, e.g. b.Width 400 and legend width 150 gives X
                            ' = 125, unless that falls below XPOSN.
                            TL = New PointF(Math.Max(XPOSN, CInt(b.Width / 2 - approximateLegendWidth / 2)), XPOSN)
                        Case enumLegendPosition.TopRight
                            TL = New PointF(Math.Max(XPOSN, b.Width - approximateLegendWidth - XPOSN), XPOSN)
                        Case enumLegendPosition.Left
                            TL = New PointF(XPOSN, Math.Max(XPOSN, CInt(b.Height / 2 - approximateLegendHeight / 2)))
                        Case enumLegendPosition.Right
                            TL = New PointF(Math.Max(XPOSN, b.Width - approximateLegendWidth - XPOSN), Math.Max(XPOSN, CInt(b.Height / 2 - approximateLegendHeight / 2)))
                        Case enumLegendPosition.BottomLeft
                            TL = New PointF(XPOSN, Math.Max(XPOSN, b.Height - approximateLegendHeight - XPOSN))
                        Case enumLegendPosition.Bottom
                            TL = New PointF(Math.Max(XPOSN, CInt(b.Width / 2 - approximateLegendWidth / 2)), Math.Max(XPOSN, b.Height - approximateLegendHeight - XPOSN))
                        Case enumLegendPosition.BottomRight
                            TL = New PointF(Math.Max(XPOSN, b.Width - approximateLegendWidth - XPOSN), Math.Max(XPOSN, b.Height - approximateLegendHeight - XPOSN))
                    End Select

                    Return New RectangleF(TL, New SizeF(approximateLegendWidth, approximateLegendHeight))
                End Using
            End Using
        End Using

    End Function


    ''' <summary>
    ''' Only the width and height of Bounds size the background and border; the caller is expected
    ''' to have placed g at the legend's origin. The title is drawn in both the collapsed and the
    ''' expanded state.
    ''' </summary>
    Public Sub DrawLegend(g As IGraphics, Bounds As RectangleF, Series As IEnumerable(Of Series))

        Dim ScalingFactor = Parent.ScaleSingle(1) ' 1 pixel at 96 dpi
        Using LEGENDFONT = Parent.ScaleFont(Font)

            Using underlineFont As New Font(Me.Font, FontStyle.Underline)

                Using ADDITIONALTEXTFONT = Parent.ScaleFont(underlineFont)

                    Using brush As System.Drawing.SolidBrush = New System.Drawing.SolidBrush(LegendBackColor)
                        g.FillRectangle(brush, 0, 0, Bounds.Width, Bounds.Height)
                    End Using

                    Using pen = New Pen(Me.BorderColor)
                        g.DrawRectangle(pen, 0, 0, Bounds.Width, Bounds.Height)
                    End Using

                    Dim ExpandLegend As Boolean = Me.isExpanded Or Me.LegendAlwaysVisible

                    g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit

                    Dim YPOS As Single = Parent.ScaleSingle(3) ' 3 pixels at 96 dpi
                    Dim LINEGAP As Single = Parent.ScaleSingle(3) ' 3 pixels at 96 dpi
                    Dim XMargin As Single = Parent.ScaleSingle(3) ' 3 pixels at 96 dpi

                    Dim legendText As String
                    If Not HideTitle Then
                        legendText = LegendTitle
                    Else
                        legendText = ""
                    End If

                    Dim gh = New StyledTextRenderer.TextStyledRenderer
                    gh.TextColor = Me.TextColor
                    gh.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit

                    Dim size = gh.MeasureStringBounds(g, legendText, ADDITIONALTEXTFONT, New PointF(0, 0))

                    ' Subtracting the measured offset aligns the title's ink with the left margin
                    ' and the top of YPOS.
                    gh.DrawString(g, legendText, ADDITIONALTEXTFONT, New PointF(XMargin - size.X, YPOS - size.Y))

                    ' A collapsed legend shows only the title and a size grip in its bottom-right
                    ' corner, and returns before any series are selected.
                    If Not ExpandLegend Then
                        Dim picSize = Parent.ScaleSingle(20)
                        ' The grip square is 20 scaled pixels. With Bounds 100 by 40 at a scale of
                        ' 1 it lands at (80, 21, 20, 20).
                        Dim drawSpace As New Rectangle(CInt(Bounds.Width - picSize),
                                                       CInt(Bounds.Height - picSize + 1), CInt(picSize), CInt(picSize))

                        ' The grip is drawn on a bitmap, because ControlPaint draws through a
                        ' System.Drawing Graphics while g is an IGraphics. The bitmap is then
                        ' copied unscaled into place.
                        Using Bmp As New Bitmap(drawSpace.Width, drawSpace.Height)
                            Using G2 As Graphics = Graphics.FromImage(Bmp)
                                ControlPaint.DrawSizeGrip(G2, Me.LegendBackColor, New Rectangle(0, 0, drawSpace.Width, drawSpace.Height))
                            End Using

                            g.DrawImageUnscaled(Bmp, drawSpace)
                        End Using

                        Exit Sub

                    End If

                    ' extract  seriesToDisplay to display in the legend
                    Dim SubsetOfSeries = SelectDisplaySeries(Series)
                    Dim seriesToDisplay As IList(Of Series) = SubsetOfSeries.Item1

                    ' The title row height is added only here, after the collapsed case has
                    ' returned, which matches the measuring pass.
                    If size.Height > 0 Then
                        YPOS += size.Height - size.Y + LINEGAP
                    End If

                    'indicate more scrollable to the top
                    If SubsetOfSeries.Item2 Then
                        ' add blank line of '...'  if we are scrolling
                        Dim ss = gh.MeasureStringBounds(g, ADDITEXT, LEGENDFONT)
                        ' The scroll indicator sits in the text column (25 + 3 scaled), to the
                        ' right of the marker area.
                        Dim XPOSN As New PointF(Parent.ScaleSingle(25) + Parent.ScaleSingle(3), YPOS)

                        gh.DrawString(g, ADDITEXT, LEGENDFONT, XPOSN)
                        YPOS += ss.Height + LINEGAP
                    End If

                    For Each S As Series In seriesToDisplay

                        '_____________________________________
                        ' Here we output S as string
                        '_____________________________________
                        If S.SeriesActive AndAlso S.IsVisibleInLegend AndAlso S.DataCount <> 0 Then

                            Dim Text As String = GetLegendText(S)

                            'include for redraw
                            Dim sMode = g.SmoothingMode
                            ' Each row runs in its own graphics container, so clip or state
                            ' changes made by PaintLegend or by the clipping below end at
                            ' EndContainer. The smoothing mode read before the container is
                            ' reapplied inside it.
                            Dim gc = g.BeginContainer()
                            g.SmoothingMode = sMode

                            Dim ss = gh.MeasureStringBounds(g, Text, LEGENDFONT)
                            Dim sz = ss.Size

                            ' Work out where to draw the square marker and the line
                            Dim markerBounds As New RectangleF(Parent.ScaleSingle(5), YPOS, Parent.ScaleSingle(20), sz.Height)
                            S.PaintLegend(g, markerBounds, ScalingFactor)

                            ' Work out where to draw start of the text
                            Dim xpos As Single = Parent.ScaleSingle(25) + Parent.ScaleSingle(3)

                            ' Text that would run past the right edge is clipped to the legend
                            ' width minus 5 scaled pixels, inside a nested container that is
                            ' closed straight after drawing.
                            If (xpos + ss.Width > Bounds.Right) Then
                                'clip the region so we can't overwrite ...
                                Dim gc0 = g.BeginContainer()
                                Dim clipBounds As Rectangle = New Rectangle(0,
                                                                      0, CInt(Bounds.Width - Parent.ScaleInt(5)),
                                                                      CInt(Bounds.Height))
                                g.SetClip(clipBounds)
                                gh.DrawString(g, Text, LEGENDFONT, New PointF(xpos, YPOS - ss.Y))
                                g.EndContainer(gc0)
                            Else
                                gh.DrawString(g, Text, LEGENDFONT, New PointF(xpos, YPOS - ss.Y))
                            End If

                            YPOS += sz.Height + LINEGAP - ss.Y

                            g.EndContainer(gc)

                        End If
                    Next

                    'indicate more scrollable to the bottom
                    If SubsetOfSeries.Item3 Then
                        Dim ss = gh.MeasureStringBounds(g, ADDITEXT, LEGENDFONT)
                        Dim XPOSN As New PointF(Parent.ScaleSingle(25) + Parent.ScaleSingle(3), YPOS)

                        gh.DrawString(g, ADDITEXT, LEGENDFONT, XPOSN)
                        YPOS += ss.Height + LINEGAP
                    End If

                End Using
            End Using
        End Using

    End Sub


    ''' <summary>
    ''' Select from series a collection ('IList') of Series that are Active, IsVisibleInLegend and have data
    ''' </summary>
    ''' <param name="series">original collection</param>
    ''' <returns>Item1  IList (corresponding to range)</returns>
    ''' <remarks>Item1 = Scroll list of series as specified by scrollIndx
    ''' Item2 True if more scroll up would display more...texts.
    ''' Item3 True if more scroll down would display more ...text.</remarks>
    Private Function SelectDisplaySeries(series As IEnumerable(Of Series)) As ValueTuple(Of IList(Of Series), Boolean, Boolean)

        ' Keeps only active series that are shown in the legend and have data, so hidden series
        ' never take a row or count toward scrolling.
        Dim list As List(Of Series) = series.Where(Function(s) s.SeriesActive AndAlso s.IsVisibleInLegend AndAlso s.DataCount > 0).ToList
        Dim numLines = list.Count

        ' When the number of displayable series changes, the scroll position returns to the top
        ' and the new set shows from its first row.
        If numLines <> Me.lastPaintLineCount Then
            Me.lastPaintLineCount = numLines
            Me.scrollIndex = 0 ' reset scroll to top if we have a change in line number
        End If

        Dim startIdx As Integer = Me.scrollIndex
        ' Pulls the window back so it ends on the last series. For 15 series, 10 lines and
        ' scrollIndex 7: 7 + 10 >= 15, so startIdx becomes 5 and rows 5 to 14 show.
        If scrollIndex + MaximumLineCount >= numLines Then
            startIdx = numLines - MaximumLineCount
            Me.scrollIndex = startIdx ' reset the scroll 
        End If

        ' With fewer series than lines, numLines - MaximumLineCount is negative. Clamping to 0
        ' then shows every series from the first.
        startIdx = Math.Max(0, startIdx)

        ' can we scroll down further
        Dim endIdx As Integer = Math.Min(startIdx + MaximumLineCount, numLines) - 1

        Dim result = New List(Of Series)

        For idx As Integer = startIdx To endIdx
            Dim s As Series = list(idx) ' this is guaranteed to be a Series
            result.Add(s)
        Next

        ' Item2 is true when rows are hidden above the window, and Item3 is true when rows are
        ' hidden below it.
        Return New ValueTuple(Of IList(Of Series), Boolean, Boolean)(result, startIdx > 0, endIdx < numLines - 1)

    End Function


    Private Function GetLegendText(s As Series) As String

        ' Cuts the text to MaximumLegendTextLength characters and appends the ellipsis. With a
        ' limit of 5, "Temperature" becomes "Tempe...". A limit of 0 leaves the text whole.
        If MaximumLegendTextLength > 0 AndAlso s.LegendText.Length > MaximumLegendTextLength Then
            Return s.LegendText.Substring(0, MaximumLegendTextLength) + ADDITEXT
        End If
        Return s.LegendText

    End Function


    Public Sub ScrollDown()
        ' No upper bound is applied here. SelectDisplaySeries clamps the index against the series
        ' count the next time the legend is measured or painted.
        Me.scrollIndex += 1
    End Sub
    Public Sub ScrollUp()
        Me.scrollIndex -= 1
        ' Keeps the window from starting above the first series.
        Me.scrollIndex = Math.Max(0, Me.scrollIndex)
    End Sub

#End Region

#Region " IDisposable "

    Private disposedValue As Boolean

    ''' <summary>
    ''' Disposes the legend's Font, including a Font assigned from outside, so a font shared with
    ''' other code should not be set here. Later calls do nothing once disposedValue is set.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)

        If Not Me.disposedValue Then
            If disposing Then
                Me.Font?.Dispose()
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub


#End Region

End Class
