Imports System.Drawing.Drawing2D

''' <summary>
''' Simple x-y plotting class used to show data in small images
''' </summary>
Public Class QuickPlot

#Region "Properties"
    ''' <summary>
    ''' Line X data. Indices matching between .LineXData
    ''' and .LineYData to form the line points.
    ''' </summary>
    Public LineXData As New List(Of Double)

    ''' <summary>
    ''' Line Y data. Indices matching between .LineXData
    ''' and .LineYData to form the line points.
    ''' </summary>
    Public LineYData As New List(Of Double)

    ''' <summary>
    ''' Point X data. Indices matching between .PointXData
    ''' and .PointYData to form the data points.
    ''' </summary>
    Public PointXData As New List(Of Double)

    ''' <summary>
    ''' Point Y data. Indices matching between .PointXData
    ''' and .PointYData to form the data points.
    ''' </summary>
    Public PointYData As New List(Of Double)


    ''' <summary>
    ''' When False, the axis ranges come from the points only, so line segments beyond them may
    ''' be drawn into the margins.
    ''' </summary>
    Private _AlsoScaleLines As Boolean
    Public Property AlsoScaleLines As Boolean
        Get
            Return _AlsoScaleLines
        End Get
        Set(value As Boolean)
            _AlsoScaleLines = value
        End Set
    End Property


    ''' <summary>
    ''' Title of the X-axis
    ''' </summary>
    Public XTitle As String = "X-Axis"

    ''' <summary>
    ''' Title of the Y-axis
    ''' </summary>
    Public YTitle As String = "Y-Axis"

    ''' <summary>
    ''' If true, Y-Axis is inverted (-1*Y, to be used only on y data before adding it to the list)
    ''' </summary>
    Public InvertY As Boolean = False

    ''' <summary>
    ''' If true, Image is made square. Scale for both axis will be the maximum of both data
    ''' </summary>
    Public SameScale As Boolean = False
#End Region

#Region "Private Variables"
    ''' <summary>
    ''' Margin in pixels on every side; it is also the pixel height of the title font.
    ''' </summary>
    Dim Border As Integer = 15
#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Returns a new bitmap that the caller must dispose.
    ''' </summary>
    Public Function GetDataImage(Size As Drawing.Size, BackColor As Color) As Bitmap
        Dim BM As New Bitmap(Size.Width, Size.Height)

        If LineXData Is Nothing Then LineXData = New List(Of Double)
        If LineYData Is Nothing Then LineYData = New List(Of Double)
        If PointXData Is Nothing Then PointXData = New List(Of Double)
        If PointYData Is Nothing Then PointYData = New List(Of Double)

        ' With InvertY the Y values are drawn negated; the stored lists stay as they are.
        Dim lineY = If(InvertY, LineYData.Select(Function(v) -v).ToList(), LineYData)
        Dim pointY = If(InvertY, PointYData.Select(Function(v) -v).ToList(), PointYData)

        ' With no values, the range falls back to 0 to 1 on that axis.
        Dim AllX As List(Of Double) = If(AlsoScaleLines, PointXData.Concat(LineXData).ToList, PointXData.ToList)
        Dim AllY As List(Of Double) = If(AlsoScaleLines, pointY.Concat(lineY).ToList, pointY.ToList)
        Dim mX As Double = If(AllX.Count > 0, AllX.Max, 1)
        Dim mY As Double = If(AllY.Count > 0, AllY.Max, 1)
        Dim mnX As Double = If(AllX.Count > 0, AllX.Min, 0)
        Dim mnY As Double = If(AllY.Count > 0, AllY.Min, 0)
        If mX = mnX Then mnX -= 0.5 : mX += 0.5
        If mY = mnY Then mnY -= 0.5 : mY += 0.5

        Dim W As Double = mX - mnX
        Dim H As Double = mY - mnY

        ' R is the width to height ratio of the plot area. X is widened if needed, then the Y
        ' range is set so one data unit spans the same pixels on both axes. Example: a 200x130
        ' bitmap gives a 170x100 area and R = 1.7; for x 0..1 and y 0..2, mX becomes 3.4 and
        ' mY stays 2.
        If SameScale Then
            Dim R = (BM.Width - 2 * Border) / (BM.Height - 2 * Border)
            If mX < (mY - mnY) * R + mnX Then
                mX = (mY - mnY) * R + mnX
            End If
            mY = (mX - mnX) / R + mnY
            W = mX - mnX
            H = mY - mnY
        End If

        Using Graphics = Drawing.Graphics.FromImage(BM)
            'Clear Background
            Graphics.Clear(BackColor)

            ' Pixel position of data zero; a dashed zero line is drawn only when it falls
            ' strictly inside the plot area.
            Dim StartX As Single = -mnX / W * (BM.Width - 2 * Border) + Border
            Dim StartY As Single = BM.Height - Border - (-mnY) / H * (BM.Height - 2 * Border)

            'Draw X-Axis lines
            Using P As New Pen(Brushes.Blue, 1)
                P.DashStyle = DashStyle.Dash
                If StartX > Border AndAlso StartX < BM.Width - Border Then Graphics.DrawLine(P, StartX, 10, StartX, BM.Height - Border)
                If StartY > Border AndAlso StartY < BM.Height - Border Then Graphics.DrawLine(P, Border, StartY, BM.Width - Border, StartY)
            End Using

            'Used better rendering settings
            Graphics.SmoothingMode = SmoothingMode.AntiAlias
            ' Set after the dashed zero lines, so those stay aliased while points, lines, axes
            ' and text are smoothed.
            Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit

            'Iterate and draw the data points
            Using Brush As SolidBrush = New SolidBrush(Color.Red)
                ' Only pairs present in both lists are drawn; extra entries in the longer list
                ' are ignored.
                For i = 0 To Math.Min(PointXData.Count, pointY.Count) - 1
                    Dim pX = PointXData(i)
                    Dim pY = pointY(i)

                    Dim X = (pX - mnX) / W * (BM.Width - 2 * Border) + Border
                    Dim Y = BM.Height - Border - (pY - mnY) / H * (BM.Height - 2 * Border)

                    ' Markers are a fixed 6 pixels, centred on the rounded pixel position.
                    Graphics.FillEllipse(Brush, CInt(X) - 3, CInt(Y) - 3, 6, 6)
                    Graphics.DrawEllipse(Pens.Black, CInt(X) - 3, CInt(Y) - 3, 6, 6)
                Next
            End Using

            ' The -1 start values are never drawn, because a segment is only drawn from the
            ' second point on.
            Dim PreviousX As Single = -1, PreviousY As Single = -1
            Using LinePen As New Pen(Color.Green, 2)
                For i = 0 To Math.Min(LineXData.Count, lineY.Count) - 1
                    Dim pX = LineXData(i)
                    Dim pY = lineY(i)

                    Dim X As Single = (pX - mnX) / W * (BM.Width - 2 * Border) + Border
                    Dim Y As Single = BM.Height - Border - (pY - mnY) / H * (BM.Height - 2 * Border)

                    If i > 0 Then Graphics.DrawLine(LinePen, X, Y, PreviousX, PreviousY)
                    PreviousX = X
                    PreviousY = Y
                Next
            End Using

            ' Y axis with its arrowhead at the top, tip at y = 10.
            Graphics.DrawLine(Pens.Black, Border, 10, Border, BM.Height - 5)
            Graphics.DrawLine(Pens.Black, Border, 10, Border - 3, 14)
            Graphics.DrawLine(Pens.Black, Border, 10, Border + 3, 14)

            ' X axis with its arrowhead at the right, tip 10 pixels from the edge.
            Graphics.DrawLine(Pens.Black, 5, BM.Height - Border, BM.Width - 10, BM.Height - Border)
            Graphics.DrawLine(Pens.Black, BM.Width - 10, BM.Height - Border, BM.Width - 10 - 4, BM.Height - Border + 3)
            Graphics.DrawLine(Pens.Black, BM.Width - 10, BM.Height - Border, BM.Width - 10 - 4, BM.Height - Border - 3)

            Using SF = New StringFormat
                SF.Alignment = StringAlignment.Center
                SF.LineAlignment = StringAlignment.Center
                ' A font that is Border pixels high fits the titles into the margin strips.
                Using F = New Font("Arial", Border, FontStyle.Regular, GraphicsUnit.Pixel)
                    Graphics.DrawString(XTitle, F, Brushes.Black, New RectangleF(0, BM.Height - Border + 1, BM.Width, Border), SF)
                    ' The Y title is rotated 270 degrees and centred in the left margin.
                    Tools.GeneralTools.DrawRotatedString(New SvgNet.SvgGdi.GdiGraphics(Graphics), YTitle, F, Brushes.Black, CInt(Border / 2) + 1, BM.Height / 2, 270)
                End Using
            End Using

        End Using

        Return BM
    End Function

#End Region
End Class
