' Stand-in for the Office-style Ribbon control library (assembly System.Windows.Forms.Ribbon), which
' no package registry serves. It holds only the types and members that the LanteTix SDK Code
' Editor's main form uses, and lays the ribbon out with Windows Forms tool strips: a header row with
' the orb ("File") menu and one button per tab, and below it the items of the selected tab's panels.
' Buttons show their text and image and raise Click; buttons with drop-down items open them as a
' menu. A minimized ribbon shows only the header row; a click on a tab expands it until Expanded is
' set False again.
Imports System.ComponentModel
Imports System.Drawing

Namespace System.Windows.Forms

    Public Enum RibbonArrowDirection
        Down
        Left
    End Enum

    Public Enum RibbonButtonStyle
        Normal
        DropDown
    End Enum

    Public Enum RibbonTheme
        Normal
        Light
    End Enum

    Public Enum RibbonOrbStyle
        Office_2007
        Office_2010
    End Enum

    ''' <summary>Anything a panel, a drop-down or the orb menu holds.</summary>
    Public MustInherit Class RibbonItem
        Inherits Component

        ''' <summary>Makes the tool strip item that shows this item (a menu entry when inMenu).</summary>
        Friend MustOverride Function CreateToolStripItem(inMenu As Boolean, owner As Ribbon) As ToolStripItem
    End Class

    Public Class RibbonSeparator
        Inherits RibbonItem

        Friend Overrides Function CreateToolStripItem(inMenu As Boolean, owner As Ribbon) As ToolStripItem
            Return New ToolStripSeparator
        End Function
    End Class

    Public Class RibbonButton
        Inherits RibbonItem

        Private _text As String = ""
        Private _image As Image
        Private _smallImage As Image
        Private _toolTip As String
        Protected Shown As ToolStripItem

        Public Event Click As EventHandler

        Public ReadOnly Property DropDownItems As New List(Of RibbonItem)
        Public Property Style As RibbonButtonStyle
        Public Property DropDownArrowDirection As RibbonArrowDirection
        Public Property LargeImageSize As Size = New Size(32, 32)
        Public Property SmallImageSize As Size = New Size(16, 16)

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = value
                If Shown IsNot Nothing Then Shown.Text = value
            End Set
        End Property

        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value
                If Shown IsNot Nothing AndAlso Not TypeOf Shown Is ToolStripMenuItem Then Shown.Image = value
            End Set
        End Property

        Public Property SmallImage As Image
            Get
                Return _smallImage
            End Get
            Set(value As Image)
                _smallImage = value
                If Shown IsNot Nothing AndAlso TypeOf Shown Is ToolStripMenuItem Then Shown.Image = value
            End Set
        End Property

        Public Property ToolTip As String
            Get
                Return _toolTip
            End Get
            Set(value As String)
                _toolTip = value
                If Shown IsNot Nothing Then Shown.ToolTipText = value
            End Set
        End Property

        ''' <summary>Raises Click, as a mouse click on the button does.</summary>
        Public Sub PerformClick()
            RaiseEvent Click(Me, EventArgs.Empty)
        End Sub

        Friend Overrides Function CreateToolStripItem(inMenu As Boolean, owner As Ribbon) As ToolStripItem
            Dim item As ToolStripItem
            If inMenu Then
                item = New ToolStripMenuItem(_text, _smallImage)
                AddHandler item.Click, Sub() PerformClick()
            ElseIf DropDownItems.Count = 0 Then
                item = New ToolStripButton(_text, _image)
                AddHandler item.Click, Sub() PerformClick()
            ElseIf Style = RibbonButtonStyle.DropDown Then
                ' A drop-down button only opens its items.
                item = New ToolStripDropDownButton(_text, _image)
            Else
                Dim split = New ToolStripSplitButton(_text, _image)
                AddHandler split.ButtonClick, Sub() PerformClick()
                item = split
            End If
            Dim dd = TryCast(item, ToolStripDropDownItem)
            If dd IsNot Nothing Then
                For Each child In DropDownItems
                    dd.DropDownItems.Add(child.CreateToolStripItem(True, owner))
                Next
                owner.CountPopups(dd)
            End If
            If Not inMenu Then item.TextImageRelation = TextImageRelation.ImageAboveText
            item.ToolTipText = _toolTip
            Shown = item
            Return item
        End Function
    End Class

    Public Class RibbonOrbMenuItem
        Inherits RibbonButton
    End Class

    Public Class CommandBoundRibbonButton
        Inherits RibbonButton

        Private _checked As Boolean

        Public Property Command As String
        Public Property UniqueName As String

        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(value As Boolean)
                _checked = value
                Dim b = TryCast(Shown, ToolStripButton)
                If b IsNot Nothing Then b.Checked = value
            End Set
        End Property

        Friend Overrides Function CreateToolStripItem(inMenu As Boolean, owner As Ribbon) As ToolStripItem
            Dim item = MyBase.CreateToolStripItem(inMenu, owner)
            Dim b = TryCast(item, ToolStripButton)
            If b IsNot Nothing Then b.Checked = _checked
            Return item
        End Function
    End Class

    Public Class RibbonPanel
        Inherits Component

        Public ReadOnly Property Items As New List(Of RibbonItem)
        Public Property Text As String
        Public Property ButtonMoreVisible As Boolean = True
    End Class

    Public Class RibbonTab
        Inherits Component

        Public ReadOnly Property Panels As New List(Of RibbonPanel)
        Public Property Text As String
        ''' <summary>The tab header's rectangle in the ribbon's coordinates.</summary>
        Public Property Bounds As Rectangle
    End Class

    Public Class RibbonOrbDropDown
        Public ReadOnly Property MenuItems As New List(Of RibbonItem)
        Public Property BorderRoundness As Integer
        Public Property Location As Point
        Public Property Name As String
        Public Property Size As Size
        Public Property TabIndex As Integer
        Public Property Text As String
    End Class

    Public Class RibbonQuickAccessToolbar
        Public Property DropDownButtonVisible As Boolean
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True
    End Class

    Public Class RibbonRenderer
    End Class

    Public Class RibbonProfessionalRenderer
        Inherits RibbonRenderer

        Public Property UseButtonArrowSpaceHandling As Boolean = True
    End Class

    Public Class Ribbon
        Inherits Control

        Private ReadOnly header As New ToolStrip With {.Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden}
        Private ReadOnly body As New ToolStrip With {.Dock = DockStyle.Fill, .GripStyle = ToolStripGripStyle.Hidden,
            .ImageScalingSize = New Size(32, 32)}
        Private selectedTab As RibbonTab
        Private _minimized As Boolean
        Private _expanded As Boolean
        Private _popupCount As Integer
        Private fullHeight As Integer = 125
        Private collapsing As Boolean

        Public ReadOnly Property Tabs As New List(Of RibbonTab)
        Public ReadOnly Property OrbDropDown As New RibbonOrbDropDown
        Public ReadOnly Property QuickAcessToolbar As New RibbonQuickAccessToolbar
        Public Property Renderer As RibbonRenderer = New RibbonProfessionalRenderer
        Public Property CaptionBarVisible As Boolean = True
        Public Property OrbImage As Image
        Public Property OrbStyle As RibbonOrbStyle
        Public Property OrbText As String = "File"
        Public Property PanelCaptionHeight As Integer = 15
        Public Property RibbonTabFont As Font
        Public Property TabsMargin As Padding
        Public Property ThemeColor As RibbonTheme

        Public Sub New()
            Dock = DockStyle.Top
            Controls.Add(body)
            Controls.Add(header)
            AddHandler header.MouseLeave, AddressOf ChildMouseLeave
            AddHandler body.MouseLeave, AddressOf ChildMouseLeave
            AddHandler header.Layout, AddressOf UpdateTabBounds
        End Sub

        ''' <summary>Number of drop-downs of the ribbon that are open.</summary>
        Public ReadOnly Property PopupCount As Integer
            Get
                Return _popupCount
            End Get
        End Property

        Public Property Minimized As Boolean
            Get
                Return _minimized
            End Get
            Set(value As Boolean)
                _minimized = value
                _expanded = False
                UpdateCollapsed()
            End Set
        End Property

        ''' <summary>Whether a minimized ribbon shows its panels for the moment.</summary>
        Public Property Expanded As Boolean
            Get
                Return _expanded
            End Get
            Set(value As Boolean)
                _expanded = value
                UpdateCollapsed()
            End Set
        End Property

        Friend Sub CountPopups(item As ToolStripDropDownItem)
            AddHandler item.DropDownOpened, Sub() _popupCount += 1
            AddHandler item.DropDownClosed, Sub() _popupCount = Math.Max(0, _popupCount - 1)
        End Sub

        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            If selectedTab Is Nothing AndAlso Tabs.Count > 0 Then selectedTab = Tabs(0)
            BuildHeader()
            BuildBody()
        End Sub

        Private Sub BuildHeader()
            header.Items.Clear()
            If RibbonTabFont IsNot Nothing Then header.Font = RibbonTabFont
            Dim orb As New ToolStripDropDownButton(OrbText, OrbImage) With {.ShowDropDownArrow = False}
            For Each item In OrbDropDown.MenuItems
                orb.DropDownItems.Add(item.CreateToolStripItem(True, Me))
            Next
            CountPopups(orb)
            header.Items.Add(orb)
            For Each rt As RibbonTab In Tabs
                Dim t = rt
                Dim b As New ToolStripButton(rt.Text) With {.DoubleClickEnabled = True, .Checked = rt Is selectedTab, .Tag = rt}
                AddHandler b.Click, Sub() SelectTab(t)
                AddHandler b.DoubleClick, Sub() OnMouseDoubleClick(New MouseEventArgs(MouseButtons.Left, 2,
                    t.Bounds.X + t.Bounds.Width \ 2, t.Bounds.Y + t.Bounds.Height \ 2, 0))
                header.Items.Add(b)
            Next
        End Sub

        Private Sub BuildBody()
            body.Items.Clear()
            If selectedTab Is Nothing Then Return
            For Each panel In selectedTab.Panels
                If body.Items.Count > 0 Then body.Items.Add(New ToolStripSeparator)
                For Each item In panel.Items
                    body.Items.Add(item.CreateToolStripItem(False, Me))
                Next
            Next
        End Sub

        Private Sub SelectTab(tab As RibbonTab)
            selectedTab = tab
            For Each b As ToolStripItem In header.Items
                If TypeOf b Is ToolStripButton Then DirectCast(b, ToolStripButton).Checked = b.Tag Is tab
            Next
            BuildBody()
            If _minimized Then Expanded = True
        End Sub

        Private Sub UpdateTabBounds(sender As Object, e As LayoutEventArgs)
            For Each b As ToolStripItem In header.Items
                Dim rt = TryCast(b.Tag, RibbonTab)
                If rt IsNot Nothing Then rt.Bounds = New Rectangle(b.Bounds.X + header.Left, b.Bounds.Y + header.Top, b.Bounds.Width, b.Bounds.Height)
            Next
        End Sub

        Private Sub UpdateCollapsed()
            Dim collapsed = _minimized AndAlso Not _expanded
            body.Visible = Not collapsed
            collapsing = True
            Height = If(collapsed, header.PreferredSize.Height, fullHeight)
            collapsing = False
        End Sub

        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            If Not collapsing AndAlso Not (_minimized AndAlso Not _expanded) Then fullHeight = Height
            MyBase.OnSizeChanged(e)
        End Sub

        Private Sub ChildMouseLeave(sender As Object, e As EventArgs)
            OnMouseLeave(e)
        End Sub

        ''' <summary>MouseLeave is raised only when the mouse leaves the whole ribbon.</summary>
        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            If Not ClientRectangle.Contains(PointToClient(MousePosition)) Then MyBase.OnMouseLeave(e)
        End Sub
    End Class

End Namespace
