' Scrolls an inner content panel inside a fixed outer panel by moving the inner panel to negative
' coordinates. Controls added to the outer panel end up in the inner one, which auto-sizes to
' them. Setting ScrollX or ScrollY clamps the offset when LimitScroll is on, moves the panel and
' raises the scroll events. The CanScroll and MaxScroll properties compare the two panels' sizes,
' so callers can update scroll buttons when ScrollPossibilitiesChanged fires.
Imports System.ComponentModel

Namespace GeneralTools
<DefaultEvent("ScrollPossibilitiesChanged")>
Public Class ScrollPanel
    Inherits Panel

    Private WithEvents pnlContents As Panel

    Sub New()
        MyBase.New()

        ' GrowAndShrink makes the inner panel follow its children's extent, and each resize raises
        ' ScrollPossibilitiesChanged.
        pnlContents = New Panel()
        pnlContents.AutoSize = True
        pnlContents.AutoSizeMode = AutoSizeMode.GrowAndShrink
        pnlContents.Location = New Point(0, 0)
        pnlContents.Name = "pnlContents"
        ' MyBase.Controls is required here because the shadowed Controls property points into
        ' pnlContents.
        MyBase.Controls.Add(pnlContents)

        ResetScroll()

        ' ResetScroll runs before LimitScroll is turned on, so that first reposition does no
        ' clamping.
        LimitScroll = True
    End Sub

    Public Event ScrollPossibilitiesChanged()
    ''' <summary>
    ''' Gets the content panel. Add controls to this panel in the Winforms Designer.
    ''' </summary>
    ''' <returns></returns>
    Public Function GetContentPanel() As System.Windows.Forms.Panel
        Return pnlContents
    End Function
    ''' <summary>
    ''' Returns the inner panel's collection, so code adding controls to this panel places them in
    ''' the scrolled area.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Shadows ReadOnly Property Controls As Control.ControlCollection
        Get
            Return pnlContents.Controls
        End Get
    End Property

    Public Event ScrolledHorizontal()
    Public Event ScrolledVertical()

    Private _ScrollX As Integer
    Property ScrollX As Integer
        Get
            Return _ScrollX
        End Get
        Set(value As Integer)
            ' The comparison uses the requested value, before clamping. Setting -5 while at 0
            ' still raises both events, even though EnforceLimits puts the offset back to 0.
            If value <> _ScrollX Then
                _ScrollX = value
                UpdatePanelPos()
                RaiseEvent ScrolledHorizontal()
                RaiseEvent ScrollPossibilitiesChanged()
            End If
        End Set
    End Property
    Private _ScrollY As Integer
    Property ScrollY As Integer
        Get
            Return _ScrollY
        End Get
        Set(value As Integer)
            If value <> _ScrollY Then
                _ScrollY = value
                UpdatePanelPos()
                RaiseEvent ScrolledVertical()
                RaiseEvent ScrollPossibilitiesChanged()
            End If
        End Set
    End Property
    ReadOnly Property CanScrollright As Boolean
        Get
            If LimitScroll = False Then Return True

            ' For example, contents 500 wide in a 200-wide panel at ScrollX 300 gives 500 - 300 =
            ' 200 ≤ 200: the right edge is already visible, so this returns False.
            If pnlContents.Width > Width Then

                If pnlContents.Width - _ScrollX <= Me.Width Then
                    Return False
                Else
                    Return True
                End If

            Else
                Return False
            End If
        End Get
    End Property
    ReadOnly Property CanScrollLeft As Boolean
        Get
            If LimitScroll = False Then Return True

            If pnlContents.Width > Width Then

                If _ScrollX > 0 Then
                    Return True
                Else
                    Return False
                End If

            Else
                Return False
            End If
        End Get
    End Property
    ReadOnly Property CanScrollDown As Boolean
        Get
            If LimitScroll = False Then Return True

            If pnlContents.Height > Height Then

                If pnlContents.Height - _ScrollY <= Me.Height Then
                    Return False
                Else
                    Return True
                End If

            Else
                Return False
            End If
        End Get
    End Property
    ReadOnly Property CanScrollUp As Boolean
        Get
            If LimitScroll = False Then Return True

            If pnlContents.Height > Height Then

                If _ScrollY > 0 Then
                    Return True
                Else
                    Return False
                End If

            Else
                Return False
            End If
        End Get
    End Property
    ''' <summary>
    ''' For example, 500 - 200 = 300. This is computed the same way whether or not LimitScroll is
    ''' on.
    ''' </summary>
    ReadOnly Property MaxScrollX As Integer
        Get
            If pnlContents.Width > Width Then
                Return pnlContents.Width - Width
            Else
                Return 0
            End If
        End Get
    End Property
    ReadOnly Property MaxScrollY As Integer
        Get
            If pnlContents.Height > Height Then
                Return pnlContents.Height - Height
            Else
                Return 0
            End If
        End Get
    End Property
    Private _LimitScroll As Boolean
    ''' <summary>
    ''' If true, prevents the self from scrolling above zero or beyond the contents directly.
    ''' This means the user cannot scroll left if ScrollX is less then zero and scrolling right is prevented if ScrollX >= panelContents.Width - panel's width.
    ''' </summary>
    ''' <returns></returns>
    Property LimitScroll As Boolean
        Get
            Return _LimitScroll
        End Get
        Set(value As Boolean)
            _LimitScroll = value
        End Set
    End Property

    ''' <summary>
    ''' Writes the backing fields directly, so no events fire. For example, contents 500, panel 200
    ''' and ScrollX 400 give 100 ≤ 200, so ScrollX becomes 300 and the contents' right edge meets
    ''' the panel's. Contents no larger than the panel force that axis to 0.
    ''' </summary>
    Private Sub EnforceLimits()
        If _ScrollX < 0 Then _ScrollX = 0
        If _ScrollY < 0 Then _ScrollY = 0

        If pnlContents.Width > Width Then

            If pnlContents.Width - _ScrollX <= Me.Width Then
                _ScrollX = pnlContents.Width - Me.Width
            End If

        Else
            If _ScrollX > 0 Then _ScrollX = 0

        End If

        If pnlContents.Height > Height Then

            If pnlContents.Height - _ScrollY <= Me.Height Then
                _ScrollY = pnlContents.Height - Me.Height
            End If

        Else
            If _ScrollY > 0 Then _ScrollY = 0

        End If
    End Sub

    Private Sub UpdatePanelPos()
        If LimitScroll = True Then EnforceLimits()
        ' Refresh repaints at once rather than waiting for the next paint cycle.
        pnlContents.Location = New Point(0 - _ScrollX, 0 - _ScrollY)

        Me.Refresh()
    End Sub

    Sub ResetScroll()
        _ScrollX = 0
        _ScrollY = 0
        UpdatePanelPos()
        ' The fields are set directly, so only this event fires, not the per-axis scroll events.
        RaiseEvent ScrollPossibilitiesChanged()
    End Sub

    ''' <summary>
    ''' Only notifies; the current offset is not re-clamped when the contents resize.
    ''' </summary>
    Private Sub pnlContents_Resize(sender As Object, e As EventArgs) Handles pnlContents.Resize
        RaiseEvent ScrollPossibilitiesChanged()
    End Sub

    Private Sub ScrollPanel_ControlAdded(sender As Object, e As ControlEventArgs) Handles Me.ControlAdded
        ' pnlContents itself is skipped so it stays in the outer panel. Any other control is
        ' re-parented into pnlContents, which removes it from the outer collection.
        If e.Control IsNot pnlContents Then
            Me.pnlContents.Controls.Add(e.Control)
        End If
    End Sub

End Class
End Namespace
