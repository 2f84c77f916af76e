' Provides a combo-box-like control whose drop-down is a checked list, so the user can tick
' several items. A CheckedListBox is hosted in a ToolStripDropDown that opens below the control on
' mouse down. Each check change is forwarded through the control's own ItemCheck event and
' triggers a repaint. OnPaint builds the display text from the checked items, replaces it with a
' compact form when it is too wide, and can draw a red warning mark when nothing is checked. The
' mouse handlers track hover and pressed states, and a timestamp from the popup's VisibleChanged
' lets a second click close the popup.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Windows.Forms.VisualStyles.ComboBoxState
Imports System.Drawing.Text

Namespace GeneralTools
Public Class CheckedCombobox
    Inherits Control

    Public Property AllItemsSelectedText As String
    Public Property NoItemsSelectedText As String

    ''' <summary>
    ''' Items, the checked collections and the two check accessors pass straight through to the
    ''' hosted list, so callers work with the list's own collections.
    ''' </summary>
    Public ReadOnly Property Items() As CheckedListBox.ObjectCollection
        Get
            Return list.Items
        End Get
    End Property

    Public Property ForceItemSelected As Boolean
    Public Property WarnNoSelect As Boolean


    Public ReadOnly Property CheckedIndizes() As CheckedListBox.CheckedIndexCollection
        Get
            Return list.CheckedIndices
        End Get
    End Property
    Public ReadOnly Property CheckedItems() As CheckedListBox.CheckedItemCollection
        Get
            Return list.CheckedItems
        End Get
    End Property
    Public Sub SetItemChecked(index As Integer, value As Boolean)
        list.SetItemChecked(index, value)
    End Sub
    Public Function GetItemChecked(index As Integer) As Boolean
        Return list.GetItemChecked(index)
    End Function
    ''' <summary>
    ''' Raised from the list's ItemCheck handler after any ForceItemSelected override, so
    ''' subscribers see the final NewValue and share the same event args.
    ''' </summary>
    Public Event ItemCheck As ItemCheckEventHandler


    Private WithEvents DropDown As ToolStripDropDown
    Private WithEvents list As New CheckedListBox
    Private state As VisualStyles.ComboBoxState
    ''' <summary>
    ''' Ratio of the screen's horizontal DPI to 96, used to scale every pixel size; at 144 DPI it is
    ''' 1.5.
    ''' </summary>
    Dim DPIScale As Single
    ''' <summary>
    ''' Pairs a full text with its truncated prefix so the character-by-character shortening is done
    ''' once per distinct text.
    ''' </summary>
    Dim Shortened As Tuple(Of String, String)
    Public Sub New()
        ' DPIScale must be set before SetupList and the size assignments, since they all scale
        ' through GetScaledSize; for example, 144 DPI gives a height of 36 and a width of 225.
        Using g As Graphics = CreateGraphics()
            DPIScale = g.DpiX / 96.0F
        End Using


        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.UserPaint, True)

        ' The list has to exist before SetupDropdown, which copies its size and wraps it in a
        ' ToolStripControlHost.
        SetupList()
        SetupDropdown()
        state = VisualStyles.ComboBoxState.Normal
        Font = New Font(Font.Name, 9, Font.Style)
        Height = GetScaledSize(24)
        Width = GetScaledSize(150)
        ForceItemSelected = False
        WarnNoSelect = True

        ResizeRedraw = True

    End Sub
    ''' <summary>
    ''' CInt rounds to the nearest integer (banker's rounding on .5), so 1.25 * 150 gives 188.
    ''' </summary>
    Private Function GetScaledSize(initial As Integer) As Integer
        Return CInt(DPIScale * initial)
    End Function

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            If DropDown IsNot Nothing Then DropDown.Dispose()
            If list IsNot Nothing Then list.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub SetupDropdown()
        ' Pins the current list size as a minimum so the popup never shrinks the hosted list below
        ' its scaled 200 by 150.
        list.MinimumSize = list.Size
        DropDown = New ToolStripDropDown
        Dim item As New ToolStripControlHost(list)
        ' Zero margin and padding let the list fill the popup edge to edge.
        item.Margin = New Padding(0)
        DropDown.Padding = New Padding(0)
        DropDown.Items.Add(item)
    End Sub
    Private Sub SetupList()
        ' Replaces the list created by the field initializer. A maximum width of 0 leaves the
        ' width unconstrained, while the height is capped.
        list = New CheckedListBox With {
            .MaximumSize = New Size(0, GetScaledSize(150)),
            .Width = GetScaledSize(200),
            .Height = GetScaledSize(150)
        }
        ' ItemCheck fires before the check state changes, so CheckedItems still contains the item
        ' being toggled; a count of 1 while unchecking means it is the last checked item, and
        ' forcing NewValue back to Checked keeps at least one item selected.
        AddHandler list.ItemCheck, Sub(s As Object, e As ItemCheckEventArgs)
                                       If ForceItemSelected Then
                                           If e.CurrentValue = CheckState.Checked AndAlso list.CheckedItems.Count = 1 Then
                                               e.NewValue = CheckState.Checked
                                           End If
                                       End If

                                       ' Invalidate only queues a paint, which runs after the list
                                       ' has committed the new state, so the displayed text
                                       ' reflects the change.
                                       Invalidate()
                                       RaiseEvent ItemCheck(Me, e)
                                   End Sub

        list.CheckOnClick = True

        list.Dock = DockStyle.Fill
        ' Without this the list height snaps to whole rows and may not fill the popup.
        list.IntegralHeight = False
    End Sub

    Private Sub OpenDropDown()
        ' The point is in this control's coordinates, so the popup appears directly under its
        ' bottom edge.
        DropDown.Show(Me, New Point(0, Height))
    End Sub

    ''' <summary>
    ''' Precedence: an empty list gives a fixed message, then nothing checked gives
    ''' NoItemsSelectedText or a default, then all checked gives AllItemsSelectedText when set;
    ''' otherwise the checked items' ToString values are joined with commas.
    ''' </summary>
    Private Function GetComboboxText() As String
        Dim result = ""

        If (Items.Count = 0) Then 'nothing to choose from
            result = "No items."
        ElseIf (list.CheckedIndices.Count = 0) Then
            If (Not String.IsNullOrEmpty(NoItemsSelectedText)) Then 'user has set his own text
                result = NoItemsSelectedText
            Else 'use our own text
                result = "No selected items." 'nothing selected
            End If
        ElseIf (Not String.IsNullOrEmpty(AllItemsSelectedText) AndAlso list.CheckedIndices.Count = list.Items.Count) Then
            result = AllItemsSelectedText 'all are selected
        Else
            For Each item In list.CheckedItems
                result += item.ToString + ", "
            Next
            result = result.Trim(", ")
        End If

        Return result
    End Function
    Private Function GetShortenedText(CurrentText As String, ButtonWidth As Integer, g As Graphics) As String
        Dim s As Size = TextRenderer.MeasureText(CurrentText, Font)
        ' Space left of the drop-down button; for example, width 150, no left padding and a
        ' 15-pixel button leave 135 pixels.
        Dim maxlen = ClientRectangle.Width - Padding.Left - ButtonWidth
        Dim Displayed = CurrentText


        Dim Style = 2

        ' Text that fits is returned unchanged; only wider text is replaced.
        If s.Width > maxlen Then
            If Style = 1 Then
                If Shortened IsNot Nothing AndAlso Shortened.Item1 = CurrentText Then
                    Displayed = Shortened.Item2 + "..."
                    Return Displayed
                End If
                ' Drops characters from the end until the prefix plus the width of the ellipsis
                ' fits in the space, then caches the result.
                Dim w3 = TextRenderer.MeasureText("...", Font).Width
                For i = CurrentText.Length - 1 To 1 Step -1
                    Displayed = New String(CurrentText.Take(i).ToArray)
                    s = TextRenderer.MeasureText(Displayed, Font)
                    If s.Width < maxlen - w3 Then Exit For
                Next
                Shortened = Tuple.Create(CurrentText, Displayed)
                Displayed += "..."
            Else
                ' With several items checked, the list is replaced by the first item and a count,
                ' so checked A, B and C become "A(+ 2 more)". The no-selection text is kept even
                ' if it overflows.
                If Me.CheckedItems.Count = 0 Then
                    Displayed = CurrentText
                ElseIf Me.CheckedItems.Count = 1 Then
                    Displayed = CheckedItems(0).ToString
                Else
                    Displayed = CheckedItems(0).ToString + "(+ " & (CheckedItems.Count - 1) & " more)"
                End If
            End If
        End If

        Return Displayed
    End Function
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim TextToShow = GetComboboxText()

        Dim SelectorWidthPercent = 0.6190476190476191
        ' The button width follows the height; with a height of 24 it is CInt(14.857), which gives
        ' 15.
        Dim SelectorWidth = CInt(Height * SelectorWidthPercent)
        Dim dropDownRect As New Rectangle(ClientRectangle.Right - SelectorWidth, 0, SelectorWidth, Height)
        Dim ShortenedText = GetShortenedText(TextToShow, SelectorWidth, e.Graphics)

        ' The warning mark is drawn only when items exist but none is checked, and WarnNoSelect is
        ' on.
        If WarnNoSelect AndAlso Me.CheckedItems.Count = 0 AndAlso Me.Items.Count > 0 Then
            ' At a scale of 1 and a height of 24, the inset is 3 and the circle diameter is 18.
            ' Spaces are added to the text until their width reaches 24, so the text starts to the
            ' right of the circle.
            Dim r3 = DPIScale * 3
            Dim rad = ClientRectangle.Height - 2 * r3
            Dim nt = " "
            While (TextRenderer.MeasureText(nt, Font).Width < rad + 2 * r3)
                nt += " "
            End While
            ComboBoxRenderer.DrawTextBox(e.Graphics, ClientRectangle, nt + ShortenedText, Font, state)


            ' The smoothing mode is saved and restored so the anti-aliasing used for the circle
            ' does not carry over to the border and button drawn later.
            Dim sm = e.Graphics.SmoothingMode
            e.Graphics.SmoothingMode = SmoothingMode.HighQuality
            Dim bb As New RectangleF(x:=r3, y:=r3, width:=rad, height:=rad)
            e.Graphics.FillEllipse(Brushes.Red, bb)
            ' Distance from the corner of the bounding box to where the 45-degree diagonal meets
            ' the circle, 9 - 6.36 = 2.64 for a diameter of 18. The cross lines start there and
            ' are then pulled in by another 2 scaled pixels.
            Dim ox As Single = (rad / 2 - Math.Cos(Math.PI / 4) * rad / 2)
            Using p As New Pen(Brushes.White, 2)
                p.EndCap = LineCap.Round
                p.StartCap = LineCap.Round
                e.Graphics.DrawLine(p, CSng(bb.Left + ox + DPIScale * 2), CSng(bb.Top + ox + DPIScale * 2), CSng(bb.Right - ox - DPIScale * 2), CSng(bb.Bottom - ox - DPIScale * 2))
                e.Graphics.DrawLine(p, CSng(bb.Left + ox + DPIScale * 2), CSng(bb.Bottom - ox - DPIScale * 2), CSng(bb.Right - ox - DPIScale * 2), CSng(bb.Top + ox + DPIScale * 2))
            End Using
            e.Graphics.SmoothingMode = sm
        Else
            ComboBoxRenderer.DrawTextBox(e.Graphics, ClientRectangle, ShortenedText, Font, state)
        End If


        If state = VisualStyles.ComboBoxState.Hot Then
            ' One pixel is taken off the width and height because DrawRectangle paints the right
            ' and bottom edges outside a rectangle of the full client size.
            Dim rect = New Rectangle(ClientRectangle.Location, New Size(ClientRectangle.Width - 1, ClientRectangle.Height - 1))
            e.Graphics.DrawRectangle(SystemPens.Highlight, rect)
        ElseIf state = VisualStyles.ComboBoxState.Pressed Then
            Dim rect = New Rectangle(ClientRectangle.Location, New Size(ClientRectangle.Width - 1, ClientRectangle.Height - 1))
            e.Graphics.DrawRectangle(SystemPens.HotTrack, rect)
        End If
        ' The button is drawn after the text box so it sits on top of it.
        ComboBoxRenderer.DrawDropDownButton(e.Graphics, dropDownRect, state)

        If Not Enabled Then
            ' A translucent light-gray layer (alpha 125) over the whole control dims it when
            ' disabled.
            Using disabledPen As New SolidBrush(Color.FromArgb(125, 220, 220, 220))
                e.Graphics.FillRectangle(disabledPen, ClientRectangle)
            End Using
        End If
    End Sub

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        MyBase.OnMouseEnter(e)
        state = VisualStyles.ComboBoxState.Hot
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        state = VisualStyles.ComboBoxState.Normal
        Invalidate()
    End Sub

    ''' <summary>
    ''' Time the popup last opened or closed. Its initial default value makes the first click always
    ''' open the popup.
    ''' </summary>
    Dim lastvischanged As DateTime
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        state = VisualStyles.ComboBoxState.Pressed
        Invalidate()
        ' A show or hide within the last 75 ms, such as the popup closing as this same click
        ' lands, makes the click leave the popup hidden instead of reopening it. This lets a
        ' second click on the control act as a toggle.
        If (DateTime.Now - lastvischanged).TotalMilliseconds < 75 Then
            DropDown.Hide()
        Else
            OpenDropDown()
        End If
        MyBase.OnMouseDown(e)
    End Sub


    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        state = VisualStyles.ComboBoxState.Hot
        Invalidate()
    End Sub

    Private Sub DropDown_VisibleChanged(sender As Object, e As EventArgs) Handles DropDown.VisibleChanged
        lastvischanged = DateTime.Now
    End Sub
End Class
End Namespace
