Imports System.Runtime.InteropServices

Namespace GeneralTools
''' <summary>
''' ListView with double buffering, a debounced SelectedIndexChanged, adjustment of clicks that fall
''' between items, and setting of group state through LVM messages.
''' </summary>
Public Class DoublebufferedListView
    Inherits ListView
    Private m_changeDelayTimer As Timer = Nothing

    Public sub New
        MyBase.new
        ' Double buffering and resize redraw are only switched on outside a Terminal Server
        ' session.
        If (Not SystemInformation.TerminalServerSession) Then
            Me.DoubleBuffered = True
            SetStyle(ControlStyles.ResizeRedraw, True)

        End If

    End sub
    ''' <summary>
    ''' Managed copy of the comctl32 LVGROUP structure. Field order must match the native layout,
    ''' and cbSize must be set from Marshal.SizeOf before each send.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential,
        CharSet:=(
            CharSet.Auto), Pack:=8)>
    Public Structure LVGROUP
        Dim cbSize As Integer
        Dim mask As Integer
        <MarshalAs(
            UnmanagedType.LPWStr)>
        Dim pszHeader As String
        Dim cchHeader As Integer
        <MarshalAs(
            UnmanagedType.LPWStr)>
        Dim pszFooter As String
        Dim cchFooter As Integer
        Dim iGroupId As Integer
        Dim stateMask As Integer
        Dim state As Integer
        Dim uAlign As Integer
    End Structure

    Public Const LVM_FIRST As Integer = 4096

    ''' <summary>
    ''' These resolve to 4243 and 4249.
    ''' </summary>
    Public Const LVM_SETGROUPINFO As Integer = LVM_FIRST + 147
    Public Const LVM_GETGROUPINFOBYINDEX As Integer = (LVM_FIRST + 153)


    Public Const LVGS_NORMAL As Integer = &H0 'The group is visible.
    Public Const LVGS_COLLAPSED As Integer = &H1 'The group is collapsed; that is, the list items in the group are hidden from the user. The LVGS_COLLAPSIBLE state must also be set.
    Public Const LVGS_HIDDEN As Integer = &H2 'The group is invisible.
    Public Const LVGS_NOHEADER As Integer = &H4 'The group does not display a header or expand button.
    Public Const LVGS_COLLAPSIBLE As Integer = &H8 'The group can be collapsed; that is, the list items in the group can be hidden from the user.
    Public Const LVGS_FOCUSED As Integer = &H10 'The group has the focus.
    Public Const LVGS_SELECTED As Integer = &H20 'The group is selected.
    Public Const LVGS_SUBSETED As Integer = &H40 'The group is a subgroup. For more information, see Subset and Subsetlink.
    Public Const LVGS_SUBSETLINKFOCUSED As Integer = &H80 'The group subsetlink has the focus.


    Public Const LVGF_HEADER As Integer = &H1 'The header text of the group has changed.
    Public Const LVGF_FOOTER As Integer = &H2 'The footer text of the group has changed.
    Public Const LVGF_STATE As Integer = &H4 'The group state has changed.
    Public Const LVGF_ALIGN As Integer = &H8 'The header alignment has changed.
    Public Const LVGF_GROUPID As Integer = &H10 'The group identifier has changed. (Note that there is no corresponding difference flag for this Item; get and set Item always perform the operation.) If this flag is set and the iGroupId Member of a new group differs from that of an existing group, the new group is placed immediately following the existing group.

    'Version 6.00

    Public Const LVGF_SUBTITLE As Integer = &H100 'The subtitle of the group has changed.
    Public Const LVGF_TASK As Integer = &H200 'The task link text has changed.
    Public Const LVGF_DESCRIPTIONTOP As Integer = &H400 'The top description has changed.
    Public Const LVGF_DESCRIPTIONBOTTOM As Integer = &H800 'The bottom description has changed.
    Public Const LVGF_TITLEIMAGE As Integer = &H1000 'The title image has changed.
    Public Const LVGF_EXTENDEDIMAGE As Integer = &H2000 'The extended image has changed.
    Public Const LVGF_ITEMS As Integer = &H4000 'The group count information has changed. For GetGroupInfoByIndex, setting this flag accompanies the LVGF_SUBSET flag to specify whether to retrieve subset group information. The group subset count has changed.
    Public Const LVGF_SUBSET As Integer = &H8000 'The subset state has changed.
    Public Const LVGF_SUBSETITEMS As Integer = &H10000 'The subset item count has changed.
    <DllImport("user32.dll")>
    Private Shared Function SendMessage(
        ByVal window As IntPtr,
        ByVal message As Integer,
        ByVal wParam As Integer,
        ByRef group As LVGROUP) As Integer : End Function

    ''' <summary>
    ''' Sign-extends bit 15. For example, &amp;HFFFF returns -1 and &amp;H8000 returns -32768, while
    ''' &amp;H1234 returns &amp;H1234.
    ''' </summary>
    Public Function LOWORD(ByVal dw As Long) As Integer
        If (
            CBool(
                dw And &H8000)) Then
            Return (
                CInt(dw Or &HFFFF0000))
        Else
            Return (
                CInt(dw And &HFFFF))
        End If
    End Function
    Public Function MAKELONG(ByVal wLow As Long, ByVal wHigh As Long) As Long
        ' Multiplying by LVGF_SUBSETITEMS (65536) shifts the high word up 16 bits. For example,
        ' (10, 20) gives 20 * 65536 + 10 = 1310730.
        Dim lResult As Long = LOWORD(wLow) Or LVGF_SUBSETITEMS * LOWORD(wHigh)
        Return lResult
    End Function
    Public Function MAKELPARAM(ByVal wLow As Long, ByVal wHigh As Long) As Long
        Return (
            MAKELONG(wLow, wHigh))
    End Function
    Protected Overrides Sub WndProc(ByRef m As Message)
        Dim movedPoint As ListViewHitTestInfo
        Dim normalPoint As ListViewHitTestInfo
        Dim markPoint As Point
        ' &H201 through 521 (&H209) are the mouse button messages, from left-button-down to
        ' middle-button-double-click. LParam carries the client x in its low word and y in its
        ' high word.
        If ((
            m.Msg >= &H201) _
            AndAlso (
            m.Msg <= 521)) Then
            markPoint = New Point((
                m.LParam.ToInt32 And 65535), (
                m.LParam.ToInt32 >> 16))
            normalPoint = Me.HitTest(markPoint)
            movedPoint = Me.HitTest((
                markPoint - (
                New Size(0, 3))))
            Dim movedPointplus As ListViewHitTestInfo = Me.HitTest((
                markPoint + (
                New Size(0, 3))))
            ' A click that lands in a gap, while the points 3 px above and below both hit a label,
            ' is moved up 3 px. That way it selects the item above instead of hitting empty space.
            If ((((
                    normalPoint.Location = ListViewHitTestLocations.None) _
                    AndAlso (
                    movedPoint.Location = ListViewHitTestLocations.Label)) _
                    AndAlso (
                    movedPointplus.Location = ListViewHitTestLocations.Label))) Then
                m.LParam = CType(
                    MAKELPARAM(
                    markPoint.X, (
                    markPoint.Y - 3)), IntPtr)
            End If

        End If
        Select Case m.Msg
            ' 514 is WM_LBUTTONUP. It goes straight to DefWndProc, bypassing the ListView's own
            ' WndProc handling for that message.
            Case 514
                MyBase.DefWndProc(
                    m)
            Case Else
                MyBase.WndProc(
                    m)
        End Select


    End Sub


    Protected Overrides Sub Dispose(disposing As Boolean)
        ' The debounce timer exists only after the first selection change, and it is released only
        ' on an explicit dispose.
        If disposing AndAlso m_changeDelayTimer IsNot Nothing Then
            RemoveHandler m_changeDelayTimer.Tick, AddressOf Me.ChangeDelayTimerTick
            m_changeDelayTimer.Dispose()
        End If

        MyBase.Dispose(disposing)
    End Sub


    Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
        ' The SelectedIndexChanged event is fired while the user is selecting items using the keyboard and this is mostly fine
        ' However, when the user enters some text while the focus is on a list item, the current 'selected' item jumps around quite a lot
        ' This causes repeated SelectedIndexChanged events and is especially painful when there are attached events to this control
        ' as these event handlers can cause visual changes to occur on other controls on the window, which will cause far too many
        ' updates on those controls, resulting in a flashing/flickering window.

        ' To get around this, we will use a simple WinForms Timer control and restart it every time SelectedIndexChanged occurs.
        ' If no SelectedIndexChanged event occurs within 40 milliseconds of the last, the timer will tick and we fire the real event.
        ' 40 milliseconds may not be enough of a delay for some systems or may not be the best setting for all systems.
        ' Increasing the timer's Interval is a good way to make the IDE more responsive to the user.

        If m_changeDelayTimer Is Nothing Then
            ' Created lazily on the first selection change. The 40 ms interval is the quiet period
            ' that must pass before the event is raised.
            m_changeDelayTimer = New Timer()
            AddHandler m_changeDelayTimer.Tick, AddressOf Me.ChangeDelayTimerTick
            m_changeDelayTimer.Interval = 40
        End If

        ' Turning the timer off and on restarts its countdown, so a burst of changes raises a
        ' single event 40 ms after the last one.
        m_changeDelayTimer.Enabled = False
        m_changeDelayTimer.Enabled = True
    End Sub
    Private Sub ChangeDelayTimerTick(sender As Object, e As EventArgs)
        ' The timer is stopped first so each burst raises SelectedIndexChanged exactly once.
        m_changeDelayTimer.Enabled = False
        MyBase.OnSelectedIndexChanged(New EventArgs())
    End Sub
    ''' <summary>
    ''' For each index, the group ID is read with LVM_GETGROUPINFOBYINDEX and then the state is set
    ''' by that ID with LVM_SETGROUPINFO. To collapse a group, pass LVGS_COLLAPSIBLE Or
    ''' LVGS_COLLAPSED, which is 9.
    ''' </summary>
    Public Sub SetGroupState(state As Integer)
        If Not Me Is Nothing AndAlso Me.Groups IsNot Nothing AndAlso Me.Groups.Count <> 0 Then
            For i = 0 To Me.Groups.Count

                Dim lvg As New LVGROUP With {.state = state, .mask = LVGF_STATE}
                lvg.cbSize = Marshal.SizeOf(lvg)
                Dim _LVG As New LVGROUP With {.mask = LVGF_GROUPID}
                _LVG.cbSize = Marshal.SizeOf(_LVG)

                Try
                    SendMessage(Me.Handle, DoublebufferedListView.LVM_GETGROUPINFOBYINDEX, i, _LVG)
                    lvg.iGroupId = _LVG.iGroupId
                    SendMessage(Me.Handle, LVM_SETGROUPINFO, _LVG.iGroupId, lvg)
                Catch ex As Exception

                End Try
            Next
            Me.Invalidate()
        End If

    End Sub
    Public Sub SetGroupState(GroupKey As String, state As Integer)
        Try
            ' Groups are matched by Name. An unknown key does nothing, and any exception raised
            ' here is discarded.
            If Me.Groups.Cast(Of Object).Select(Function(g) CType(g, ListViewGroup).Name).ToArray.Contains(GroupKey) Then
                SetGroupState(Me.Groups.IndexOf(Me.Groups(GroupKey)), state)
            End If
        Catch
        End Try
    End Sub
    Public Sub SetGroupState(Groupindex As Integer, state As Integer)
        If Not Me Is Nothing AndAlso Me.Groups IsNot Nothing AndAlso Me.Groups.Count <> 0 Then
                Groupindex += 1
                Dim lvg As New LVGROUP With {.state = state, .mask = LVGF_STATE}
                lvg.cbSize = Marshal.SizeOf(lvg)
                Dim _LVG As New LVGROUP With {.mask = LVGF_GROUPID}
                _LVG.cbSize = Marshal.SizeOf(_LVG)

                Try
                    SendMessage(Me.Handle, DoublebufferedListView.LVM_GETGROUPINFOBYINDEX, Groupindex, _LVG)
                    lvg.iGroupId = _LVG.iGroupId
                    SendMessage(Me.Handle, LVM_SETGROUPINFO, _LVG.iGroupId, lvg)
                Catch ex As Exception

                End Try

            Me.Invalidate()
        End If

    End Sub
End Class
End Namespace
