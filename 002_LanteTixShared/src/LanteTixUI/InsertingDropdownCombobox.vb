' A combo box that inserts the chosen dropdown item into the typed text at the selection, instead
' of letting the item replace the whole text. OnTextChanged keeps the latest text, and
' OnSelectionChangeCommitted snapshots that text, the selection and the formatted item, then
' starts a 1 ms timer. HandleTimer runs after the current event has finished and rebuilds the text
' from those snapshots.
Imports prilarix.jwGraph

Namespace LanteTixUI
Public Class InsertingDropdownCombobox
    Inherits ComboBox

#Region "Workaround for Mono 2.6.4"
    Private ReadOnly timer As Timer
#End Region


    Public Sub New()
        timer = New System.Windows.Forms.Timer With {.Interval = 1, .Enabled = False}
        AddHandler timer.Tick, AddressOf HandleTimer
        Me.DropDownStyle = ComboBoxStyle.DropDown
    End Sub

    ''' <summary>
    ''' A Nothing item yields an empty string, so nothing is inserted and only the selected span is
    ''' removed.
    ''' </summary>
    Protected Overridable Function FormatItemForInsert(item As Object) As String
        If item Is Nothing Then
            Return String.Empty
        End If
        Return item.ToString()
    End Function

    Private textPreReplace As String = String.Empty
    Private toAppend As String = String.Empty

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e)
        lastentered = Me.Text
    End Sub

    Private lastentered As String = String.Empty
    Private selStart As Integer
    Private selLength As Integer
    ''' <summary>
    ''' The base handler is skipped and the event is marked handled, so the wheel cannot step
    ''' through the items.
    ''' </summary>
    Protected Overrides Sub OnMouseWheel(e As System.Windows.Forms.MouseEventArgs)
        ' This was done to disable the scrollwheel
        ' on windows...iirc
        CType(e, System.Windows.Forms.HandledMouseEventArgs).Handled = True
    End Sub

    Protected Overrides Sub OnSelectionChangeCommitted(e As EventArgs)
        MyBase.OnSelectionChangeCommitted(e)

        Dim selection As Integer = SelectedIndex
        Dim item As String = String.Empty

        If selection >= 0 AndAlso selection < Items.Count Then
            item = FormatItemForInsert(Items(selection))
        End If


        ' These are captured now because the timer callback needs the selection as it was at
        ' commit time.
        selStart = SelectionStart
        selLength = SelectionLength

        textPreReplace = lastentered
        toAppend = item

        timer.Start()

    End Sub

    Private Sub HandleTimer(sender As Object, e As EventArgs)
        timer.Stop()


        ' For example, with text "abcdef", selStart 2, selLength 1 and item "X": preText is "ab",
        ' postText is "def", the result is "abXdef", and "X" ends up selected.
        Dim preText As String = If(selStart > 0, textPreReplace.Substring(0, selStart), String.Empty)

        ' postStart is the length of the tail after the selection; when it is zero, no suffix is
        ' taken.
        Dim postStart As Integer = textPreReplace.Length - (selStart + selLength)
        Dim postOffset As Integer = selStart + selLength
        Dim postText As String = If(postStart > 0 AndAlso postOffset + postStart <= textPreReplace.Length, textPreReplace.Substring(postOffset, postStart), String.Empty)

        Me.Text = preText & toAppend & postText

        Me.SelectionStart = selStart
        Me.SelectionLength = toAppend.Length

    End Sub

End Class

End Namespace
