' Combo-box-like control that shows one element of an IEnumerable DataSource and opens a grid
' popup, jwDropDown_Dropdown, to pick another. The shown text is the property named by
' DisplayMember, read by reflection, or else the element's ToString, and the popup's columns come
' from DropDownMembers. The popup's ItemSelected event sets SelectedItem, which looks up the index
' and hides the popup, and every index change passes through the clamping SelectedIndex setter.
' The mouse wheel steps the index, the mouse state drives a hover highlight, and SetBoundsCore
' fixes the height from the font.
Imports System.ComponentModel
Imports System.ComponentModel.Design

Namespace GeneralTools.jwDropDown
<Designer(GetType(jwDropDownDesigner))>
Public Class jwDropDown
    Inherits Control

#Region "Definitionen"
    ''' <summary>
    ''' Ratio of the screen DPI to 96, e.g. 1.25 at 120 DPI, which makes btnWidth CInt(21.25) = 21
    ''' px.
    ''' </summary>
    Private DpiScale As Single

    Private btnWidth As Integer

    ''' <summary>
    ''' Built on the first open and then reused, so it keeps the DataSource and columns it was
    ''' created with.
    ''' </summary>
    Private DropDown As jwDropDown_Dropdown

    Private _CurrentMouseState As MouseState
    Private Property CurrentMouseState() As MouseState
        Get
            Return _CurrentMouseState
        End Get
        Set(value As MouseState)
            _CurrentMouseState = value
            Invalidate()
        End Set
    End Property

    Private _DisplayMember As String
    Public Property DisplayMember As String
        Get
            Return _DisplayMember
        End Get
        Set(value As String)
            _DisplayMember = value
        End Set
    End Property

    ''' <summary>
    ''' Item1 becomes the grid column's name and header, and Item2 becomes its DataPropertyName.
    ''' </summary>
    Private _DropDownMembers As List(Of Tuple(Of String, String))
    Public Property DropDownMembers() As List(Of Tuple(Of String, String))
        Get
            Return _DropDownMembers
        End Get
        Set(value As List(Of Tuple(Of String, String)))
            _DropDownMembers = value
        End Set
    End Property

    Private _DataSource As Object
    Public Property DataSource() As Object
        Get
            Return _DataSource
        End Get
        Set(value As Object)
            _DataSource = value
            ' Goes through the clamping setter, giving 0 for a non-empty list and -1 for an empty
            ' one.
            SelectedIndex = 0
            Invalidate()
        End Set
    End Property

    Private _SelectedIndex As Integer
    Public Property SelectedIndex() As Integer
        Get
            Return _SelectedIndex
        End Get
        Set(value As Integer)

            ' The index is clamped to 0..Count-1: with three items, 5 becomes 2 and -1 becomes 0.
            ' An empty list gives -1, and without an IEnumerable DataSource the value is ignored.
            Dim PreviousIndex As Integer = _SelectedIndex

            If DataSource IsNot Nothing AndAlso TypeOf DataSource Is IEnumerable Then
                Dim List As IEnumerable(Of Object) = CType(DataSource, IEnumerable).Cast(Of Object)()
                If List.Count = 0 Then
                    _SelectedIndex = -1
                Else
                    _SelectedIndex = Math.Min(Math.Max(0, value), List.Count - 1)
                End If

            End If
            If Not _SelectedIndex = PreviousIndex Then Invalidate()
        End Set
    End Property

    Public Property SelectedItem() As Object
        Get
            ' Returns Nothing when there is no IEnumerable DataSource, no selection, or an index
            ' past the end.
            If DataSource IsNot Nothing AndAlso SelectedIndex > -1 AndAlso TypeOf DataSource Is IEnumerable Then
                Dim List As IEnumerable(Of Object) = CType(DataSource, IEnumerable).Cast(Of Object)()
                If SelectedIndex < List.Count Then
                    Return List.ElementAtOrDefault(SelectedIndex)
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        End Get
        Set(value As Object)
            If DataSource IsNot Nothing AndAlso TypeOf DataSource Is IEnumerable AndAlso value IsNot Nothing Then
                Dim List As IEnumerable(Of Object) = CType(DataSource, IEnumerable).Cast(Of Object)()
                ' Contains compares with Equals but the loop below matches by reference, so an
                ' equal but different object falls through to the -1 assignment.
                If List.Contains(value) Then
                    For i = 0 To List.Count - 1
                        If List.ElementAtOrDefault(i) Is value Then
                            SelectedIndex = i
                            Exit Property
                        End If
                    Next
                End If
            End If
            ' Because of the clamp, -1 selects index 0 when the list has items.
            SelectedIndex = -1 'no match was found
        End Set
    End Property

    'Format in jedem Eintrag: Überschrift, Auszugebende Eigenschaft
#End Region

#Region "Events"
    Private Enum MouseState
        Over
        NotOver
        Pressed
    End Enum

    Private Function MeasureText(Text As String, Font As Font) As SizeF
        Using g As Graphics = CreateGraphics()
            Return g.MeasureString(Text, Font)
        End Using
    End Function
#End Region

#Region "Funktionen"
    Public Sub New()
        MyBase.New()

        ' DPI is read once, from the control's own Graphics, at construction.
        Using g As Graphics = CreateGraphics()
            DpiScale = g.DpiX / 96.0!
        End Using

        btnWidth = CInt(17F * DpiScale)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)

        DropDownMembers = New List(Of Tuple(Of String, String))
        DisplayMember = ""
        Me.Width = 100
        CurrentMouseState = MouseState.NotOver
        ' The 2 px left padding only affects the unthemed text drawn by DrawItem.
        Me.Padding = New Padding(2, 0, 0, 0)
    End Sub

    ''' <summary>
    ''' Both rely on the clamp, so stepping past either end keeps the first or last item.
    ''' </summary>
    Public Sub SelectNext()
        SelectedIndex += 1
    End Sub

    Public Sub SelectPrevious()
        SelectedIndex -= 1
    End Sub

    Private Sub OpenDropDown()
        If DropDown Is Nothing Then
            Dim Columns = DropDownMembers

            ' Without configured columns, a single Item column bound to DisplayMember is used.
            If Columns Is Nothing OrElse Columns.Count = 0 Then
                Columns = New List(Of Tuple(Of String, String))
                Columns.Add(Tuple.Create("Item", DisplayMember))
            End If


            DropDown = New jwDropDown_Dropdown(DataSource, Columns)
            AddHandler DropDown.ItemSelected, AddressOf DropDownSelectionChanged
        End If
        ' Screen position of the control's top-left corner; the popup is placed directly below it.
        Dim WindowPosition = PointToScreen(Point.Empty)
        DropDown.Show()
        DropDown.SetDesktopLocation(WindowPosition.X, WindowPosition.Y + Height)
        ' Activating gives the popup focus, so its Deactivate handler can hide it once focus moves
        ' elsewhere.
        DropDown.Activate()
    End Sub

    Private Sub DropDownSelectionChanged(sender As Object, e As EventArgs)
        ' The bound item of the popup's first selected row, matched back to an index by reference.
        SelectedItem = DropDown.SelectedItem
        DropDown.Hide()
    End Sub

    Private Sub DrawItem(g As Graphics, s As String)
        Dim Rec As New Rectangle(Me.Padding.Left, Me.Padding.Top, Me.ClientRectangle.Width - Me.Padding.Left - Me.Padding.Right, Me.ClientRectangle.Height - Me.Padding.Top - Me.Padding.Bottom)
        TextRenderer.DrawText(g, s, Font, Rec, ForeColor, TextFormatFlags.VerticalCenter)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim Text As String = ""

        If DesignMode Then
            Text = "Example" 'was anderes nicht leer lassen
        ElseIf DataSource IsNot Nothing AndAlso SelectedIndex > -1 AndAlso TypeOf DataSource Is IEnumerable Then
            Dim List As IEnumerable(Of Object) = CType(DataSource, IEnumerable).Cast(Of Object)()
            If SelectedIndex < List.Count Then
                Dim Item As Object = List.ElementAtOrDefault(SelectedIndex)
                ' If DisplayMember names an existing public property, its value is shown;
                ' otherwise ToString is used.
                If Not String.IsNullOrEmpty(DisplayMember) Then
                    Dim prop = Item.GetType.GetProperty(DisplayMember)
                    If prop IsNot Nothing Then
                        Text = Convert.ToString(prop.GetValue(Item))
                    Else
                        Text = Item.ToString
                    End If

                Else
                    Text = Item.ToString
                End If
            End If
        End If

        ' Themed drawing uses the DPI-scaled btnWidth for the button, while the fallback draws
        ' padded text and a square button as wide as the control is high.
        If ComboBoxRenderer.IsSupported Then
            ComboBoxRenderer.DrawTextBox(e.Graphics, ClientRectangle, Text, Font, System.Windows.Forms.VisualStyles.ComboBoxState.Normal)

            Dim DropDownButtonBounds As New Rectangle(ClientRectangle.Right - btnWidth, 0, btnWidth, ClientRectangle.Height)
            ComboBoxRenderer.DrawDropDownButton(e.Graphics, DropDownButtonBounds, System.Windows.Forms.VisualStyles.ComboBoxState.Normal)
        Else
            e.Graphics.FillRectangle(Brushes.White, ClientRectangle)

            'Draw Item
            DrawItem(e.Graphics, Text)


            ControlPaint.DrawBorder(e.Graphics, ClientRectangle, Color.Gray, ButtonBorderStyle.Solid)
            ControlPaint.DrawComboButton(e.Graphics, New Rectangle(ClientRectangle.Right - ClientRectangle.Height, 0, ClientRectangle.Height, ClientRectangle.Height), ButtonState.Flat)
        End If

        'Draw Mouseover
        If CurrentMouseState = MouseState.Over Then
            ' Only Over gets a highlight: a blue tint at alpha 25 with an opaque blue border.
            ' Pressed draws like NotOver.
            Using br As New SolidBrush(Color.FromArgb(25, 0, 120, 215))
                e.Graphics.FillRectangle(br, ClientRectangle)
                br.Color = Color.FromArgb(255, 0, 120, 215)
                ControlPaint.DrawBorder(e.Graphics, ClientRectangle, br.Color, ButtonBorderStyle.Solid)
            End Using
        End If
    End Sub
#End Region

#Region "Events"
    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        CurrentMouseState = MouseState.Over
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        CurrentMouseState = MouseState.NotOver
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        CurrentMouseState = MouseState.Pressed
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        CurrentMouseState = MouseState.Over
        MyBase.OnMouseUp(e)
    End Sub

    Private Sub jwDropDown_MouseWheel(sender As Object, e As MouseEventArgs) Handles Me.MouseWheel
        ' A positive delta (wheel turned away from the user) selects the next item; zero or
        ' negative selects the previous one.
        If Math.Sign(e.Delta) = 1 Then
            SelectNext()
        Else
            SelectPrevious()
        End If
    End Sub

    ''' <summary>
    ''' The requested height is always replaced: a measured 15.8 rounds to 16, plus 6 gives 22,
    ''' which becomes 23.
    ''' </summary>
    Protected Overrides Sub SetBoundsCore(x As Integer, y As Integer, width As Integer, height As Integer, specified As BoundsSpecified)
        'Berechne die Höhe, so dass Text perfekt angezeigt werden kann
        height = CInt(MeasureText("j^", Font).Height) + 6

        'Nimmt immer eine ungerade Zahl an, damit der Text mittig steht
        If height Mod 2 = 0 Then height += 1

        MyBase.SetBoundsCore(x, y, width, height, specified)
    End Sub

    Private Sub jwDropDown_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick
        ' A click anywhere in the control opens the popup, not only a click on the button.
        OpenDropDown()
    End Sub

#End Region
End Class
End Namespace
