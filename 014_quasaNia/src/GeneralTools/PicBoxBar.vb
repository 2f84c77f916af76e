' Horizontal bar control built on PictureBox that shows Value as a percentage (0 to 100) of its
' width and lets the user set it by clicking or dragging. Pressing the mouse sets Value from the
' pointer's X position and arms dragging, moving with the button held keeps updating it, and
' releasing or leaving the control disarms it. Value changes raise ValueChanged and trigger a
' repaint. GetDerivedValue maps the percentage linearly into a numeric range, and
' SetFromDerivedValue maps a range value back into a percentage.
Namespace GeneralTools
Public Class PicBoxBar
    Inherits PictureBox


    Public Event ValueChanged As System.EventHandler

    Public Property Minimum As Double
    Public Property Maximum As Double

    Property Value As Double
        Get
            Return m_value
        End Get
        Set(ByVal val As Double)
            ' Only an actual change raises ValueChanged and repaints, so assigning the current
            ' value again is silent; the setter does no clamping itself.
            If val <> m_value Then
                m_value = val
                RaiseEvent ValueChanged(Me, New System.EventArgs)
                Invalidate()
            End If


        End Set
    End Property

    Private m_value As Double
    Private ismdown As Boolean = False

    Public Property BarColor As Color
        Get
            Return m_BarColor
        End Get
        Set(ByVal value As Color)
            m_BarColor = value
            Invalidate()
        End Set
    End Property
    Private m_BarColor As Color

    Public Property BarColorInactive As Color
        Get
            Return m_BarColorInactive
        End Get
        Set(ByVal value As Color)
            m_BarColorInactive = value
            Invalidate()
        End Set
    End Property
    Private m_BarColorInactive As Color

    Public Sub New()
        BarColor = Color.Green
        BarColorInactive = Color.LightGray
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        ' Because m_value starts at 0, this assignment takes the change path and raises
        ' ValueChanged.
        Value = 50
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim BrushColor As Color
        If Enabled Then
            BrushColor = BarColor
        Else
            BrushColor = BarColorInactive
        End If
        ' Value is read as a percent of the width: Width 200 and Value 25 give 50 pixels; NaN or
        ' infinite widths fall back to 0 and the result is then clamped to 0..Width.
        Dim rawWidth As Double = Width * (Value / 100)
        Dim barWidth As Integer = If(Double.IsNaN(rawWidth) OrElse Double.IsInfinity(rawWidth), 0, CInt(rawWidth))
        barWidth = Math.Min(Math.Max(0, barWidth), Width)
        Using brush As SolidBrush = New SolidBrush(BrushColor)
            e.Graphics.FillRectangle(brush, 0, 0, barWidth, Height)
        End Using
        ' The border is drawn at Width - 1 and Height - 1 so it stays inside the client area.
        e.Graphics.DrawRectangle(Pens.Black, 0, 0, Width - 1, Height - 1)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The pointer position becomes a clamped percentage: X 150 on a width of 200 gives 75, and
        ' a press or drag past either edge saturates at 0 or 100.
        Me.Value = Math.Max(Math.Min(100, e.X / Me.Width * 100), 0)
        ismdown = True
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        ' Leaving the control ends the drag, so coming back with the button still held does not
        ' resume it.
        ismdown = False
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        ismdown = False
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If (ismdown) Then
            Me.Value = Math.Max(Math.Min(100, e.X / Me.Width * 100), 0)
        End If
        MyBase.OnMouseMove(e)
    End Sub

    Public Function GetDerivedValue(ByVal Limit1 As Double, Limit2 As Double) As Double
        ' The order of the limits does not matter: with 10 and 30 in either order and Value 25,
        ' the result is 10 + 20 * 0.25 = 15.
        Return Math.Min(Limit1, Limit2) + Math.Abs(Limit1 - Limit2) * (Value / 100)

    End Function

    Public Function GetDerivedValue() As Double
        Dim val1 = Minimum
        Dim val2 = Maximum
        Return Math.Min(val1, val2) + Math.Abs(val1 - val2) * (Value / 100)
    End Function

    ''' <summary>
    ''' Inverse of GetDerivedValue: with Minimum 10 and Maximum 30, an input of 15 gives (5 / 20) *
    ''' 100 = 25. Inputs at or beyond the bounds saturate to 0 or 100, and NaN gives 0. The
    ''' parameter shadows the property, hence Me.Value.
    ''' </summary>
    Public Sub SetFromDerivedValue(ByVal Value As Double)
        If (Double.IsNaN(Value)) Then
            Me.Value = 0
            Exit Sub
        End If
        If (Value <= Minimum) Then
            Me.Value = 0
            Exit Sub
        End If
        If (Value >= Maximum) Then
            Me.Value = 100
            Exit Sub
        End If
        Dim dval = (Value - Minimum) / (Maximum - Minimum) * 100

        Me.Value = dval

    End Sub


End Class
End Namespace
