Imports System.Windows.Forms.TableLayoutPanel

Namespace EquivalentCircuitv2.ModelBuilder
''' <summary>
''' A control providing a quick reference for model building
''' </summary>
''' <remarks></remarks>
Public Class ModelReferenceSheet


    ''' <summary>
    ''' The setters below call UpdateExpanded only when the value actually changes.
    ''' </summary>
    Dim _IsExpanded As Boolean
    Dim _ReferenceSheetWidth As Integer
    Public Property IsExpanded() As Boolean
        Get
            Return _IsExpanded
        End Get
        Set(ByVal value As Boolean)
            If value <> _IsExpanded Then
                _IsExpanded = value
                UpdateExpanded()
            End If
        End Set
    End Property

    Public Property ReferenceSheetWidth() As Integer
        Get
            Return _ReferenceSheetWidth
        End Get
        Set(ByVal value As Integer)
            If value <> _ReferenceSheetWidth Then
                _ReferenceSheetWidth = value
                UpdateExpanded()
            End If
        End Set
    End Property

    Public Property ExpandButtonVisible() As Boolean
        Get
            Return btnExpand.Visible
        End Get
        Set(ByVal value As Boolean)
            btnExpand.Visible = value
        End Set
    End Property

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        tbReference.SelectionTabs = {0, 5 * 8}
        tbReference.Rtf = My.Resources.CircuitReferenceRTF

        ' _IsExpanded starts False, so this assignment fires UpdateExpanded. The next line changes
        ' the width from 0 to 200 and fires it again.
        IsExpanded = True
        ReferenceSheetWidth = 200
        ExpandButtonVisible = True


    End Sub

    Private Sub UpdateExpanded()
        ' This is the button column's width as laid out now. With the designer's 19-pixel column
        ' and a width of 200, the control becomes 219 wide when expanded and 19 when collapsed.
        Dim buttonsWidth As Integer = TableLayoutPanel1.GetColumnWidths()(0)
        If IsExpanded Then
            pnlQuickReference.Visible = True
            Me.Width = buttonsWidth + ReferenceSheetWidth
            btnExpand.Image = My.Resources.PfeilR
        Else
            pnlQuickReference.Visible = False
            Me.Width = buttonsWidth
            btnExpand.Image = My.Resources.PfeilL
        End If
    End Sub

    Private Sub btnExpand_Click(sender As Object, e As EventArgs) Handles btnExpand.Click
        IsExpanded = Not IsExpanded
        UpdateExpanded()
    End Sub
End Class

''' <summary>
''' A RichTextBox that can display a range with a start and end index as a highlight
''' </summary>
Public Class TextMarkerTextbox
    Inherits RichTextBox

    Public Sub New()
        MyBase.New()
        ' DrawMarkers draws nothing on a multiline box, so single-line mode is required for
        ' markers.
        MyBase.Multiline = False
        MyBase.BorderStyle = Windows.Forms.BorderStyle.None
        ' -1 means no range. Out-of-range positions draw nothing.
        StartIndex = -1
        EndIndex = -1
    End Sub

    ''' <summary>
    ''' Markers are drawn only while focused, so repainting here erases them.
    ''' </summary>
    Protected Overrides Sub OnLostFocus(e As EventArgs)
        MyBase.OnLostFocus(e)
        Me.Invalidate()
    End Sub

    Public Property StartIndex As Integer
    Public Property EndIndex As Integer

    Protected Overrides Sub WndProc(ByRef m As Windows.Forms.Message)
        ' This is WM_PAINT. Markers are drawn after the base paint so the text drawing does not
        ' cover them.
        If m.Msg = 15 Then
            Me.Invalidate()
            MyBase.WndProc(m)
            If Me.IsHandleCreated Then
                Using g = Graphics.FromHwnd(Me.Handle)
                    DrawMarkers(g)
                End Using
            End If
        Else
            MyBase.WndProc(m)
        End If
    End Sub

    Private Sub DrawMarkers(g As Graphics)
        If Me.Multiline Then Return
        If Not Me.Focused Then Return

        Using p As New Pen(Color.Blue, 1.0)
            p.DashStyle = Drawing2D.DashStyle.Dot
            Dim x1 = GetMarkerPixelPosition(StartIndex)
            ' Adding 1 gives the right edge of the last marked character. Sorting makes the order
            ' of start and end irrelevant. The line is then inset 2 pixels on each side, so
            ' positions 10 and 50 draw from 12 to 48.
            Dim x2 = GetMarkerPixelPosition(EndIndex + 1)
            Dim y1 = Math.Min(x1, x2)
            Dim y2 = Math.Max(x1, x2)
            x1 = y1 + 2
            x2 = y2 - 2
            Dim top As Integer = 1
            Dim bottom As Integer = Me.ClientRectangle.Height - 2

            ' The -100000 out-of-range value fails this test, so a range with any invalid end is
            ' not drawn.
            If x1 > -10000 AndAlso x2 > -10000 Then
                g.DrawLine(p, x1, top, x2, top)
                g.DrawLine(p, x1, bottom, x2, bottom)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' GetPositionFromCharIndex returns top left corner of the character.
    ''' If someone calls GetMarkerPixelPosition(Text.Length + 1), is desired to
    ''' get the right side of the last character.
    ''' If someone calls GetMarkerPixelPosition(-1), it is desired to get
    ''' the left side of the first character.
    ''' 
    ''' When GetPositionFromCharIndex(Text.Length) is called, 1 more extra pixel is
    ''' flagged as the right edge of last char. Same assuming with -1.
    ''' 
    ''' If index is smaller than -1 and bigger than Text.Length, returns junk coordinates offscreen
    ''' 
    ''' </summary>
    ''' <param name="index">The index to which the marker should be drawn</param>
    ''' <returns></returns>
    Private Function GetMarkerPixelPosition(ByVal index As Integer) As Integer
        ' Text.Length itself is allowed because it gives the position just after the last
        ' character.
        If index < 0 OrElse index > Text.Length Then Return -100000
        Return GetPositionFromCharIndex(index).X
    End Function

End Class
End Namespace
