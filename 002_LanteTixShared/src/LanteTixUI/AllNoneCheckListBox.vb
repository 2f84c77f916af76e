' Wraps a checked list box with a title label, buttons that tick or untick every item, and a
' context-menu command that sets every nth item from an offset. Each bulk change raises
' ChangingMany before its loop and ChangedMany after it, so listeners can treat the loop as one
' change. The last every-nth choices are kept in fields and offered as defaults next time.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace LanteTixUI
Public Class AllNoneCheckListBox
    Public Sub New()
        InitializeComponent()
        Title = "Title"
        ' Attaches the designer's menu so right-clicking the control offers the every-nth command.
        Me.ContextMenuStrip = ContextMenuStrip1
    End Sub
    Public Event ChangingMany As EventHandler
    Public Event ChangedMany As EventHandler
    Public ReadOnly Property Listbox As CheckedListBox
        Get
            Return CheckedListBox1
        End Get
    End Property
    Public Property Title As String
        Get
            Return LblTitle.Text
        End Get
        Set(value As String)
            LblTitle.Text = value
        End Set
    End Property
    Private Sub BtnNone_Click(sender As Object, e As EventArgs) Handles BtnNone.Click
        RaiseEvent ChangingMany(Me, EventArgs.Empty)
        For i = 0 To Listbox.Items.Count - 1
            Listbox.SetItemChecked(i, False)
        Next
        RaiseEvent ChangedMany(Me, EventArgs.Empty)
    End Sub

    Private Sub BtnAll_Click(sender As Object, e As EventArgs) Handles BtnAll.Click
        RaiseEvent ChangingMany(Me, EventArgs.Empty)
        For i = 0 To Listbox.Items.Count - 1
            Listbox.SetItemChecked(i, True)
        Next

        RaiseEvent ChangedMany(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Defaults mean every 2nd item from index 0, ticked.
    ''' </summary>
    Dim lastNth As Integer = 2
    Dim lastOffset As Integer = 0
    Dim lastTick As Boolean = True
    Private Sub TickUntickSelectedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TickUntickSelectedToolStripMenuItem.Click
        Using frm As New FrmEveryNthInput
            frm.Nth = lastNth
            frm.Offset = lastOffset
            frm.Tick = lastTick
            If frm.ShowDialog(Me.ParentForm) = DialogResult.OK Then
                ' Fields update only after an OK, so a cancelled dialog keeps the earlier
                ' defaults.
                TickEvery(frm.Nth, frm.Offset, frm.Tick)
                lastNth = frm.Nth
                lastOffset = frm.Offset
                lastTick = frm.Tick
            End If
        End Using

    End Sub
    Private Sub TickEvery(nth As Integer, offset As Integer, tick As Boolean)
        RaiseEvent ChangingMany(Me, EventArgs.Empty)
        ' With nth 3, offset 1 and 7 items, indices 1 and 4 are set; an offset past the end sets
        ' nothing, yet both events still fire.
        For i = offset To Listbox.Items.Count - 1 Step nth
            Listbox.SetItemChecked(i, tick)
        Next
        RaiseEvent ChangedMany(Me, EventArgs.Empty)
    End Sub


End Class
End Namespace
