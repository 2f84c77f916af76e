' Builds a Rich Text Format document in memory and returns it as a string. Text, bullets, images
' and tables are appended as RTF control words to a body buffer. The header, font table and
' optional color table are rebuilt from the current font and color list each time RTF is read, and
' a closing brace is added. Images are either converted from an enhanced metafile to Windows
' metafile bits through GDI+ or saved as PNG, and in both cases written as hex. Tables are either
' real RTF rows or a DataGridView rendered to a bitmap and embedded as an image.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Text
Imports System.IO
Imports System.Windows.Forms
Imports System.Drawing

Namespace GeneralTools
    Public Class RTFWriter

        ' https://stackoverflow.com/questions/8630277/convert-image-to-emf-in-c-sharp

        '''<summary>
        ''' Contant for the MM_ANISOTROPIC mapping mode
        '''</summary>
        Private Const MM_ANISOTROPIC As Integer = 8

        '''<summary>
        ''' Options for the EmfToWmfBits function
        '''</summary>
        <FlagsAttribute()> _
        Private Enum EmfToWmfBitsFlags
            EmfToWmfBitsFlagsDefault = &H0
            EmfToWmfBitsFlagsEmbedEmf = &H1
            EmfToWmfBitsFlagsIncludePlaceable = &H2
            EmfToWmfBitsFlagsNoXORClip = &H4
        End Enum

        '''<summary>
        ''' Converts an enhanced metafile to windows metafile bits
        '''</summary>
        <DllImport("gdiplus.dll")> _
        Private Shared Function GdipEmfToWmfBits(_hEmf As IntPtr, _bufferSize As UInteger, _buffer As Byte(), _mappingMode As Integer, _flags As EmfToWmfBitsFlags) As UInteger
        End Function

        ''' <summary>
        ''' Draws the image into a new enhanced metafile, converts that metafile to Windows metafile
        ''' bytes and returns them as a hex \pict group that can be placed anywhere in an RTF body.
        ''' </summary>
        Public Shared Function GetEmbedImageString(image As Image) As String
            Dim hMetafile As Metafile = Nothing
            ' The metafile takes its reference device context from a Graphics on the source image,
            ' which sets the resolution and units it records in.
            Using Graphics = Drawing.Graphics.FromImage(image)
                Dim toDeviceContext = Graphics.GetHdc()
                hMetafile = New Metafile(toDeviceContext, EmfType.EmfOnly)
                Graphics.ReleaseHdc(toDeviceContext)
            End Using
            Dim dpiX As Single, dpiY As Single
            ' Drawing the image into the metafile records it, and the metafile Graphics supplies
            ' the DPI used for the size fields below.
            Using Graphics = Drawing.Graphics.FromImage(hMetafile)
                Graphics.DrawImage(image, 0, 0)
                dpiX = Graphics.DpiX
                dpiY = Graphics.DpiY
            End Using

            Dim hEmf = hMetafile.GetHenhmetafile()
            ' GDI+ is called twice: first with no buffer to learn the size in bytes, then with a
            ' buffer of exactly that size to receive the data.
            Dim bufferSize = GdipEmfToWmfBits(hEmf, 0, Nothing, MM_ANISOTROPIC, EmfToWmfBitsFlags.EmfToWmfBitsFlagsDefault)
            Dim buffer = New Byte(bufferSize - 1) {}
            GdipEmfToWmfBits(hEmf, bufferSize, buffer, MM_ANISOTROPIC, EmfToWmfBitsFlags.EmfToWmfBitsFlagsDefault)
            hMetafile.Dispose()
            ' Each byte becomes two hex digits with the dashes removed, which is the hex form RTF
            ' expects for picture data.
            Dim imgStr = BitConverter.ToString(buffer).Replace("-", "")

            ' picw/pich are in hundredths of a millimetre (2540 per inch) and picwgoal/pichgoal
            ' are in twips (1440 per inch); for example, 192 px at 96 dpi gives picw 5080 and
            ' picwgoal 2880.
            Return "{\pict\wmetafile8\picw" & CInt(image.Width / dpiX * 2540) & "\pich" & CInt(image.Height / dpiY * 2540) & "\picwgoal" & CInt(image.Width / dpiX * 1440) & "\pichgoal" & CInt(image.Height / dpiY * 1440) & " " & imgStr & "}"
        End Function

        ''' <summary>
        ''' rtfSB holds only the body, DefaultFontStr is the size/bold/italic switch that restores
        ''' BoxFont after a temporary font, and colors feeds the color table.
        ''' </summary>
        Private rtfSB As StringBuilder
        Private DefaultFontStr As String
        Private BoxFont As Font
        Private colors As List(Of Color)
        Public Sub New()
            Me.New(New Font("Courier New", 8.5))
        End Sub
        Public Sub New(FontName As String)
            Me.New(New Font(FontName, 8.5))
        End Sub
        Sub New(Font As Font)
            Me.New(Font, New List(Of Color))
        End Sub
        ''' <summary>
        ''' The list is stored by reference, so colors the caller adds later still appear, because
        ''' the header is rebuilt on each read of RTF.
        ''' </summary>
        Sub New(Font As Font, colors As List(Of Color))
            rtfSB = New StringBuilder()
            BoxFont = Font
            DefaultFontStr = GetFontStr(BoxFont)
            Me.colors = colors
        End Sub

        Private Function GetHeader() As String
            Dim sb As New StringBuilder()
            ' The font table has a single entry, f0, so every font change in the body alters only
            ' size, bold and italic, never the face.
            sb.AppendLine("{\rtf1\ansi\ansicpg1252\deff0\deflang1031{\fonttbl{\f0\fnil\fcharset0 " & BoxFont.Name & ";}}")
            ' The leading semicolon leaves color index 0 as the automatic color, so list entry n
            ' becomes RTF index n+1, which SetColor relies on; an empty list writes no table at
            ' all.
            If colors.Count > 0 Then
                sb.Append("{\colortbl;")
                For Each color In colors
                    sb.Append(String.Format("\red{0}\green{1}\blue{2};", color.R, color.G, color.B))
                Next
                sb.Append("}")
            End If
            sb.Append("\viewkind4\uc1\pard\f0")
            Dim font As String = GetFontStr(BoxFont)
            sb.Append(font)
            sb.Append(" ")
            sb.AppendLine()
            Return sb.ToString()
        End Function

        ''' <summary>
        ''' RTF font size is in half-points, so 8.5 pt becomes \fs17, and bold and italic are always
        ''' written as on or off so the string can also switch them back.
        ''' </summary>
        Private Function GetFontStr(font As Font) As String
            ' A null font falls back to Courier New 8.5, and that temporary font is disposed once
            ' its string has been built.
            If font Is Nothing Then
                Using f As New Font("Courier New", 8.5)
                    Return GetFontStr(f)
                End Using
            End If

            Dim sb As New StringBuilder()
            sb.Append("\fs" & CInt(font.SizeInPoints * 2).ToString())
            If font.Bold Then
                sb.Append("\b")
            Else
                sb.Append("\b0")
            End If
            If font.Italic Then
                sb.Append("\i")
            Else
                sb.Append("\i0")
            End If
            Return sb.ToString()
        End Function

        Public ReadOnly Property RTF() As String
            Get
                ' The header is built again on every read, while the body stays as appended, so
                ' font and color changes affect output that was already added.
                Return GetHeader() + rtfSB.ToString + "}"
            End Get
        End Property

        Public Sub AppendLine()
            AppendLine("")
        End Sub
        Public Sub AppendLine(s As String)
            rtfSB.Append(SplitStringToLines(s))
            rtfSB.AppendLine("\par ")
        End Sub
        Public Sub AppendLine(s As String, Font As Font)
            ' The trailing space ends the control word so the text is not read as part of it, and
            ' the default font string is written back afterwards so only this text uses the given
            ' font.
            rtfSB.Append(GetFontStr(Font) + " ")
            rtfSB.Append(SplitStringToLines(s))
            rtfSB.Append(DefaultFontStr + " ")
            rtfSB.AppendLine("\par ")
        End Sub
        Public Sub Append(s As String)
            rtfSB.Append(SplitStringToLines(s))
        End Sub
        Public Sub Append(s As String, Font As Font)
            rtfSB.Append(GetFontStr(Font) + " ")
            rtfSB.Append(SplitStringToLines(s))
            rtfSB.Append(DefaultFontStr + " ")
        End Sub
        Public Sub SetColor(colorIdx As Integer)
            ' Index 0 writes \cf1, the first color in the list; the color stays in effect for all
            ' later text until SetColor is called again.
            rtfSB.AppendLine(String.Format("\cf{0}", colorIdx + 1))
        End Sub
        Private Function SplitStringToLines(s As String) As String
            ' \ { } are escaped so the text is not read as RTF. Only CR LF pairs become line
            ' breaks; a lone CR or LF passes through unchanged.
            Return s.Replace("\", "\\").Replace("{", "\{").Replace("}", "\}").Replace(vbCrLf, "\line ")
        End Function

        Public Sub AppendImage(img As Image)
            rtfSB.Append(GetEmbedImageString(img))
        End Sub
        Public Sub AppendBullet(s As String)
            Dim bullet As String = "{{\li200" & "\pntext\pn\pnlvlblt\pntxtb\u8226" & "?" & "\tab}" & "{" + SplitStringToLines(s) + "}\par}"
            rtfSB.Append(bullet)
        End Sub


        ''' <summary>
        ''' Embeds the image as PNG instead of a metafile, sized from the image's own resolution
        ''' rather than the screen DPI.
        ''' </summary>
        Public Sub AppendImagePng(img As Image)

            Dim wpx As Single = PixelToTwip(img.Width, img.HorizontalResolution)
            Dim hpx As Single = PixelToTwip(img.Height, img.VerticalResolution)

            ' The \*\shppict group holds the PNG picture, and the goal width and height are in
            ' twips.
            rtfSB.Append("{\pard\sb0\sa0\li0\ri0\ql" + "{\*\shppict" + "{\pict\pngblip" + "\picwgoal")
            rtfSB.Append(CInt(wpx).ToString())
            rtfSB.Append("\pichgoal")
            rtfSB.Append(CInt(hpx).ToString())
            rtfSB.AppendLine()

            Using strm As New MemoryStream()
                img.Save(strm, ImageFormat.Png)
                ' The PNG bytes are written as lowercase hex on a single line.
                Dim hexImg As String = BitConverter.ToString(strm.ToArray()).Replace("-", "").ToLower()
                rtfSB.AppendLine(hexImg)
            End Using
            rtfSB.Append("}}" + "\par}")
            rtfSB.AppendLine()
        End Sub

        ''' <summary>
        ''' 1440 twips per inch, so 200 px at 96 dpi gives 3000 twips.
        ''' </summary>
        Private Function PixelToTwip(pixels As Single, dpi As Single) As Single
            Return pixels / dpi * 1440.0F
        End Function

        ''' <summary>
        ''' Table is indexed (column, row): dimension 0 holds the columns and dimension 1 the rows.
        ''' </summary>
        Public Sub AppendTable(Table As String(,), Selectable As Boolean)
            ' When not selectable, the table is laid out in an offscreen DataGridView, drawn to a
            ' bitmap and embedded as a metafile picture.
            If Not Selectable Then
                Using dg As New DataGridView
                    dg.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
                    dg.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
                    dg.ScrollBars = ScrollBars.None
                    dg.ColumnHeadersVisible = False
                    dg.RowHeadersVisible = False
                    ' Setting the selection colors equal to the normal colors, together with
                    ' ClearSelection below, keeps the current cell from looking highlighted in the
                    ' snapshot.
                    dg.DefaultCellStyle.SelectionBackColor = dg.DefaultCellStyle.BackColor
                    dg.DefaultCellStyle.SelectionForeColor = dg.DefaultCellStyle.ForeColor
                    dg.BorderStyle = BorderStyle.None
                    dg.BackgroundColor = Color.White
                    dg.AllowUserToAddRows = False

                    For cc As Integer = 0 To Table.GetUpperBound(0)
                        dg.Columns.Add(New DataGridViewTextBoxColumn())
                    Next
                    dg.RowCount = Table.GetUpperBound(1) + 1
                    For rc = 0 To dg.RowCount - 1
                        For cc = 0 To Table.GetUpperBound(0)
                            dg.Rows(rc).Cells(cc).Value = Table(cc, rc)
                        Next
                    Next
                    dg.AutoResizeColumns()
                    dg.PerformLayout()

                    ' The bitmap size is the sum of the preferred column widths and row heights,
                    ' plus one pixel for each column and each row.
                    Dim DefaultWidth As Integer = 0
                    For cc = 0 To Table.GetUpperBound(0)
                        Dim cw As Integer = dg.Columns(cc).GetPreferredWidth(DataGridViewAutoSizeColumnMode.AllCells, True)
                        DefaultWidth += cw + 1
                    Next
                    Dim DefaultHeight As Integer = 0
                    For cr = 0 To Table.GetUpperBound(1)
                        DefaultHeight += dg.Rows(cr).GetPreferredHeight(cr, DataGridViewAutoSizeRowMode.AllCells, True) + 1
                    Next
                    dg.Width = DefaultWidth + 0
                    dg.Height = DefaultHeight + 0
                    dg.ClearSelection()

                    Using bmp As New Bitmap(DefaultWidth, DefaultHeight)
                        dg.DrawToBitmap(bmp, New Rectangle(0, 0, dg.Width, dg.Height))
                        AppendImage(bmp)
                    End Using
                End Using
                Return
            End If

            ' When selectable, each column is as wide as its widest cell measured in BoxFont, plus
            ' 15 pixels, converted to twips using the DPI of a 1x1 bitmap's Graphics.
            Dim columnwidth(Table.GetUpperBound(0)) As Single
            Using bmp As New Bitmap(1, 1)
                Using g As Graphics = Graphics.FromImage(bmp)
                    Dim dpiX As Single = g.DpiX
                    ' compute column width
                    For cc As Integer = 0 To Table.GetUpperBound(0)
                        Dim maxwidth As Single = 0.0F
                        For c As Integer = 0 To Table.GetUpperBound(1)
                            Dim s As SizeF = g.MeasureString(Table(cc, c), Me.BoxFont)
                            maxwidth = Math.Max(maxwidth, s.Width)
                        Next
                        columnwidth(cc) = PixelToTwip(maxwidth + 15, dpiX)
                    Next
                End Using
            End Using

            ' append table
            For r As Integer = 0 To Table.GetUpperBound(1)
                rtfSB.Append("\trowd")
                ' add cell width definitions
                Dim cellx As Integer = 0
                For c = 0 To Table.GetUpperBound(0)
                    ' \cellx gives each cell's right edge measured from the row start, so widths
                    ' 1000 and 1500 write \cellx1000\cellx2500.
                    cellx += CType(columnwidth(c), Integer)
                    rtfSB.Append(String.Format("\cellx{0}", cellx))
                Next
                ' add cell text
                For c = 0 To Table.GetUpperBound(0)
                    rtfSB.Append(String.Format("\intbl {0}\cell", SplitStringToLines(Table(c, r))))
                Next
                rtfSB.Append("\row")
            Next
            ' \pard resets paragraph properties so text appended later is not part of the table.
            rtfSB.Append("\pard ")
        End Sub

        Public Overrides Function ToString() As String
            Return RTF
        End Function

        ''' <summary>
        ''' Only the body is emptied; the font and color list stay as they are for the next content.
        ''' </summary>
        Public Sub Clear()
            rtfSB.Clear()
        End Sub

    End Class
End Namespace
