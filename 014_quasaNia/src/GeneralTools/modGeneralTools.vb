Imports System.Drawing.Drawing2D
Imports System.Globalization
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Namespace GeneralTools
    ''' <summary>
    ''' Shared helpers for number parsing, arrays, clipboard and controls.
    ''' </summary>
    Public Module modGeneralTools

        ''' <summary>
        ''' Parses a number written with "." or "," as decimal separator. When both appear, the
        ''' last one is the decimal separator and the other one groups digits.
        ''' </summary>
        Public Function TryGetNumericValue(s As String, ByRef v As Double) As Boolean
            If s Is Nothing Then Return False
            s = s.Trim()
            If s.Length = 0 Then Return False
            Dim iDot As Integer = s.LastIndexOf("."c)
            Dim iComma As Integer = s.LastIndexOf(","c)
            If iDot >= 0 AndAlso iComma >= 0 Then
                If iComma > iDot Then
                    s = s.Replace(".", "").Replace(",", ".")
                Else
                    s = s.Replace(",", "")
                End If
            ElseIf iComma >= 0 Then
                s = s.Replace(",", ".")
            End If
            Dim r As Double
            If Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, r) Then
                v = r
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Like TryGetNumericValue, but also takes the first number inside a text with units or
        ''' other words around it (e.g. "25.3 °C").
        ''' </summary>
        <Extension>
        Public Function TryGetNumericValueAdvanced(s As String, ByRef v As Double) As Boolean
            If TryGetNumericValue(s, v) Then Return True
            If s Is Nothing Then Return False
            Dim m As Match = Regex.Match(s, "[-+]?(\d+([.,]\d*)?|[.,]\d+)([eE][-+]?\d+)?")
            Return m.Success AndAlso TryGetNumericValue(m.Value, v)
        End Function

        ''' <summary>The number in s (see TryGetNumericValueAdvanced), or NaN.</summary>
        <Extension>
        Public Function GetNumericValueAdvanced(s As String) As Double
            Dim v As Double
            If TryGetNumericValueAdvanced(s, v) Then Return v
            Return Double.NaN
        End Function

        Public Function GetNumericValue(s As String) As Double
            Return FileHandling.TabbedImport.GetNumericValue(s)
        End Function

        ''' <summary>Non-numeric text reads as 0.</summary>
        Public Function StringToDouble(s As String) As Double
            Dim v As Double
            If TryGetNumericValue(s, v) Then Return v
            Return 0
        End Function

        ''' <summary>Reads up to n lines; fewer at the end of the stream.</summary>
        Public Function ReadFileLines(sr As StreamReader, n As Integer) As String()
            Dim lines As New List(Of String)
            While lines.Count < n
                Dim l As String = sr.ReadLine()
                If l Is Nothing Then Exit While
                lines.Add(l)
            End While
            Return lines.ToArray()
        End Function

        ''' <summary>Moves the reader's stream and drops what the reader had buffered.</summary>
        Public Sub Seek(sr As StreamReader, offset As Long, origin As SeekOrigin)
            sr.BaseStream.Seek(offset, origin)
            sr.DiscardBufferedData()
        End Sub

        ''' <summary>factor -1..0 darkens, 0..1 lightens.</summary>
        Public Function ChangeColorBrightness(c As Color, factor As Single) As Color
            Dim r As Single = c.R, g As Single = c.G, b As Single = c.B
            If factor < 0 Then
                factor = 1 + factor
                r *= factor : g *= factor : b *= factor
            Else
                r = (255 - r) * factor + r
                g = (255 - g) * factor + g
                b = (255 - b) * factor + b
            End If
            Return Color.FromArgb(c.A, CInt(r), CInt(g), CInt(b))
        End Function

        <DllImport("user32.dll")>
        Private Function SendMessage(hWnd As IntPtr, msg As Integer, wParam As IntPtr, lParam As IntPtr) As IntPtr
        End Function

        <DllImport("user32.dll", CharSet:=CharSet.Unicode, EntryPoint:="SendMessageW")>
        Private Function SendMessageText(hWnd As IntPtr, msg As Integer, wParam As IntPtr, lParam As String) As IntPtr
        End Function

        Private Const WM_SETREDRAW As Integer = &HB
        Private Const EM_SETCUEBANNER As Integer = &H1501

        Private ReadOnly Property IsWindows As Boolean
            Get
                Return Environment.OSVersion.Platform = PlatformID.Win32NT
            End Get
        End Property

        ''' <summary>Stops redrawing c until EndControlUpdate (Windows only; elsewhere nothing).</summary>
        Public Sub BeginControlUpdate(c As Control)
            If IsWindows AndAlso c.IsHandleCreated Then SendMessage(c.Handle, WM_SETREDRAW, IntPtr.Zero, IntPtr.Zero)
        End Sub

        Public Sub EndControlUpdate(c As Control)
            If IsWindows AndAlso c.IsHandleCreated Then SendMessage(c.Handle, WM_SETREDRAW, New IntPtr(1), IntPtr.Zero)
            c.Invalidate(True)
        End Sub

        Public Function SetClipboardText(text As String, showError As Boolean) As Boolean
            Try
                Clipboard.SetText(text)
                Return True
            Catch ex As Exception
                If showError Then MessageBox.Show("Could not copy to the clipboard: " & ex.Message, "Clipboard", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
        End Function

        ''' <summary>Puts bmp on the clipboard as PNG, DIB and Bitmap, so other programs keep its transparency.</summary>
        Public Sub SetImageToClipboardAdvanced(bmp As Bitmap)
            Dim data As New DataObject()
            Dim png As New MemoryStream()
            bmp.Save(png, Imaging.ImageFormat.Png)
            data.SetData("PNG", False, png)
            Dim dibStream As New MemoryStream()
            Dim dib As New DIB(bmp, dibStream)
            data.SetData(DataFormats.Dib, False, dibStream)
            data.SetData(DataFormats.Bitmap, True, bmp)
            Clipboard.SetDataObject(data, True)
        End Sub

        ''' <summary>a(i)(j) becomes (j)(i); rows must have equal length.</summary>
        Public Function TransposeArray(Of T)(a As T()()) As T()()
            If a Is Nothing OrElse a.Length = 0 Then Return a
            Dim rows As Integer = a(0).Length
            Dim ret(rows - 1)() As T
            For j As Integer = 0 To rows - 1
                ReDim ret(j)(a.Length - 1)
                For i As Integer = 0 To a.Length - 1
                    ret(j)(i) = a(i)(j)
                Next
            Next
            Return ret
        End Function

        ''' <summary>Rounds to the given number of significant digits.</summary>
        Public Function RoundSignificant2(v As Double, digits As Integer) As Double
            If v = 0 OrElse Double.IsNaN(v) OrElse Double.IsInfinity(v) Then Return v
            Dim scale As Double = Math.Pow(10, Math.Floor(Math.Log10(Math.Abs(v))) + 1 - digits)
            Return Math.Round(v / scale) * scale
        End Function

        ''' <summary>Minimum and maximum with their first indices (NaN ignored).</summary>
        Public Sub GetMinMax(values As IList(Of Double), ByRef min As Double, ByRef max As Double, ByRef minIndex As Integer, ByRef maxIndex As Integer)
            min = Double.PositiveInfinity : max = Double.NegativeInfinity
            minIndex = -1 : maxIndex = -1
            For i As Integer = 0 To values.Count - 1
                If values(i) < min Then min = values(i) : minIndex = i
                If values(i) > max Then max = values(i) : maxIndex = i
            Next
        End Sub

        ''' <summary>v with at most the given number of significant digits.</summary>
        Public Function FormatShort(v As Double, digits As Integer) As String
            Return v.ToString("G" & Math.Max(1, digits))
        End Function

        ''' <summary>
        ''' Formats v with a .NET format string; "shortNslen" means FormatShort with N digits.
        ''' A format that fails gives the default text.
        ''' </summary>
        Public Function TryFormat(v As Double, format As String) As String
            Dim m As Match = Regex.Match(If(format, ""), "^short(\d+)slen$")
            If m.Success Then Return FormatShort(v, CInt(m.Groups(1).Value))
            Try
                Return v.ToString(format)
            Catch ex As FormatException
                Return v.ToString()
            End Try
        End Function

        ''' <summary>Turns on the protected DoubleBuffered property of c.</summary>
        Public Sub EnableDoubleBuffer(c As Control)
            Dim p = GetType(Control).GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            p.SetValue(c, True, Nothing)
        End Sub

        ''' <summary>Fills r with a rounded rectangle, c1 at the top fading to c2 at the bottom.</summary>
        Public Sub DrawGradientRectangle(g As Graphics, r As Rectangle, radius As Integer, c1 As Color, c2 As Color)
            If r.Width <= 0 OrElse r.Height <= 0 Then Exit Sub
            Dim d As Integer = Math.Max(1, Math.Min(2 * radius, Math.Min(r.Width, r.Height)))
            Using path As New GraphicsPath()
                path.AddArc(r.X, r.Y, d, d, 180, 90)
                path.AddArc(r.Right - d, r.Y, d, d, 270, 90)
                path.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90)
                path.AddArc(r.X, r.Bottom - d, d, d, 90, 90)
                path.CloseFigure()
                Using br As New LinearGradientBrush(r, c1, c2, LinearGradientMode.Vertical)
                    g.FillPath(br, path)
                End Using
            End Using
        End Sub

        ''' <summary>The selected rows in display order.</summary>
        Public Function SelectedRowsOrdered(dgv As DataGridView) As IEnumerable(Of DataGridViewRow)
            Return dgv.SelectedRows.Cast(Of DataGridViewRow).OrderBy(Function(r) r.Index).ToList()
        End Function

        ''' <summary>Shows cue in grey while tb is empty and not focused.</summary>
        Public Sub EnableCue(tb As TextBox, cue As String)
            If IsWindows Then
                If tb.IsHandleCreated Then
                    SendMessageText(tb.Handle, EM_SETCUEBANNER, IntPtr.Zero, cue)
                Else
                    AddHandler tb.HandleCreated, Sub() SendMessageText(tb.Handle, EM_SETCUEBANNER, IntPtr.Zero, cue)
                End If
                Exit Sub
            End If
            Dim lbl As New Label With {.Text = cue, .ForeColor = SystemColors.GrayText, .BackColor = Color.Transparent,
                                       .AutoSize = True, .Location = New Point(1, 1), .Cursor = Cursors.IBeam}
            Dim update As Action = Sub() lbl.Visible = tb.TextLength = 0 AndAlso Not tb.Focused
            AddHandler lbl.Click, Sub() tb.Focus()
            AddHandler tb.TextChanged, Sub() update()
            AddHandler tb.GotFocus, Sub() update()
            AddHandler tb.LostFocus, Sub() update()
            tb.Controls.Add(lbl)
            update()
        End Sub

    End Module
End Namespace
