Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Namespace GeneralTools
''' <summary>
''' Diese klasse behebt Bugs, die als Windowsupdates erscheinen, aber von Microsoft nicht gefixt werden
''' \Von https://stackoverflow.com/questions/3184409/how-to-detect-check-box-is-checked-or-unchecked-in-a-tree-view-node
''' </summary>
Public Class FixedTreeview : Inherits TreeView
    <DllImport("user32.dll", EntryPoint:="SendMessage")>
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wp As IntPtr, ByVal lp As IntPtr) As IntPtr
    End Function

    Public Event ListChanged As EventHandler

    Const TVM_INSERTITEMW = &H1132 'TreeView의 Node가 추가되면 발생하는 메시지 (Unicode)
    Const TVM_INSERTITEMA = &H1100 'TreeView의 Node가 추가되면 발생하는 메시지 (ANSI)
    Const TVM_DELETEITEM = &H1101 'TreeView의 Node가 제거되면 발생하는 메시지
    Const WM_LBUTTONDBLCLK = &H203

    Private lbl As Label

    'only statechange on doubleclick not expand 
    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = WM_LBUTTONDBLCLK Then
            ' LParam packs client X in the low word and Y in the high word, which this Point
            ' constructor splits.
            Dim info As TreeViewHitTestInfo = HitTest(New Point(m.LParam.ToInt32))

            ' Setting Result and returning skips base handling only for double clicks on the state
            ' image.
            If info IsNot Nothing AndAlso info.Location = TreeViewHitTestLocations.StateImage Then
                m.Result = IntPtr.Zero
                Return
            End If
        ElseIf (m.Msg = TVM_DELETEITEM Or m.Msg = TVM_INSERTITEMA Or m.Msg = TVM_INSERTITEMW) And m.LParam <> IntPtr.Zero Then
            RaiseEvent ListChanged(Me, EventArgs.Empty)
        End If

        MyBase.WndProc(m)
    End Sub

    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        ' Sent each time a handle is created, so a recreated handle gets the style again.
        SendMessage(Me.Handle, &H112C, New IntPtr(4), New IntPtr(4)) ' TVM_SETEXTENDEDSTYLE and TVS_EX_DOUBLEBUFFER
        MyBase.OnHandleCreated(e)
    End Sub

    Public Sub New()
        ' Hint label drawn as a child control at 10,10.
        lbl = New Label()
        lbl.Text = "No Data"
        lbl.ForeColor = Color.LightGray
        lbl.AutoSize = True
        Me.Controls.Add(lbl)
        lbl.Parent = Me
        lbl.Font = New Font("Arial", 13.0!)
        lbl.Location = New Point(10, 10)
    End Sub

    ' Mono sends no TVM_ messages, but invalidates the tree when its nodes change.
    Private Sub FixedTreeview_ControlAdded(sender As Object, e As EventArgs) Handles Me.ListChanged, Me.Invalidated
        ' GetNodeCount(False) counts only root nodes.
        lbl.Visible = Me.GetNodeCount(False) = 0
    End Sub
End Class
End Namespace
