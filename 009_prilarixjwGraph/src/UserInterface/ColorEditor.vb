' Lets the user edit a colour that includes transparency. A ColorButton holds the opaque RGB part
' and a TrackBar holds the alpha, and the SelectedColor property combines the two or splits a
' colour back into them. Clicking the button opens a ColorDialog, scrolling the bar changes the
' alpha, and a context menu copies or pastes the colour as eight hex digits in AARRGGBB order.
' SelectedColorChanged is raised only after these user actions, never by the SelectedColor setter
' itself.
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports System.Globalization

Namespace UserInterface
Public Class ColorEditor

    Public Event SelectedColorChanged As EventHandler

    Private ReadOnly cms As ContextMenuStrip
    Private ReadOnly btnCopy As ToolStripMenuItem
    Private ReadOnly btnPaste As ToolStripMenuItem

    Public Sub New()
        InitializeComponent()
        ' InitializeComponent can leave components unset, so a container is created for the
        ' context menu to belong to.
        If components Is Nothing Then
            components = New Container()
        End If
        cms = New ContextMenuStrip(components)
        btnCopy = New ToolStripMenuItem()
        btnPaste = New ToolStripMenuItem()
        SetupCMS()
    End Sub

    Public Property SelectedColor() As Color
        Get
            ' Rebuilds the full colour from the button's alpha and its RGB.
            Return Color.FromArgb(ColorButton1.Alpha, ColorButton1.SelectedColor)
        End Get
        Set(ByVal value As Color)
            ' Splits the colour: the alpha goes to the button and the track bar, and the RGB is
            ' stored as opaque. The track bar must accept values from 0 to 255. No change event is
            ' raised here.
            If Not CompareColors(value, SelectedColor) Then
                ColorButton1.Alpha = value.A
                ColorButton1.SelectedColor = Color.FromArgb(255, value)
                TrackBar1.Value = value.A
            End If
        End Set
    End Property

    Private Sub ColorButton1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ColorButton1.Click
        Using dialog = New ColorDialog()
            ' The dialog sees and returns the button's RGB only, so the alpha set by the track bar
            ' is kept.
            dialog.Color = ColorButton1.SelectedColor
            If dialog.ShowDialog(Me.ParentForm) = DialogResult.OK Then
                ColorButton1.SelectedColor = dialog.Color
                RaiseEvent SelectedColorChanged(Me, EventArgs.Empty)
            End If
        End Using
    End Sub

    Private Sub TrackBar1_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles TrackBar1.Scroll
        ' Assumes the track bar range stays within 0–255, so CByte cannot overflow.
        ColorButton1.Alpha = CByte(TrackBar1.Value)
        RaiseEvent SelectedColorChanged(Me, EventArgs.Empty)
    End Sub

    Private Shared Function CompareColors(ByVal c1 As Color, ByVal c2 As Color) As Boolean
        If c1.A <> c2.A OrElse c1.R <> c2.R OrElse c1.G <> c2.G OrElse c1.B <> c2.B Then
            Return False
        End If
        Return True
    End Function


#Region "Copy/Paste"


    ''' <summary>
    ''' Creates the cms (copy and paste)
    ''' </summary>
    Private Sub SetupCMS()
        btnCopy.Text = "Copy"
        btnPaste.Text = "Paste"
        Call cms.Items.Add(btnCopy)
        Call cms.Items.Add(btnPaste)
        AddHandler btnCopy.Click, AddressOf HandleCmsClick
        AddHandler btnPaste.Click, AddressOf HandleCmsClick
        Me.ContextMenuStrip = cms
    End Sub

    Private Sub HandleCmsClick(sender As Object, e As EventArgs)
        ' Any sender other than the copy item is treated as a paste.
        If sender Is btnCopy Then
            Copy()
        Else
            Paste()
        End If
    End Sub

    ''' <summary>
    ''' Copy to clipboard
    ''' </summary>
    Private Sub Copy()
        Dim curColor = SelectedColor
        ' For example, A=255, R=16, G=32, B=0 gives "FF102000".
        Dim res = BitConverter.ToString(New Byte() {curColor.A, curColor.R, curColor.G, curColor.B}).Replace("-", String.Empty)
        Try
            ' Clipboard errors are reported to the user instead of being thrown.
            Clipboard.SetText(res)
        Catch ex As Exception
            MessageBox.Show(Me.ParentForm, $"Failed to write to the clipboard due to an error: {ex.Message}", "Failed to access clipboard", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Apply the hexcolor from clipboard
    ''' </summary>
    Private Sub Paste()
        ' Requires exactly eight hex digits with nothing else, so "#FF102000" or text with
        ' surrounding spaces is rejected.
        Dim regPat As New Regex("^([A-Fa-f0-9][A-Fa-f0-9]){4}$")
        Dim input As String
        Try
            If Clipboard.ContainsText Then
                input = Clipboard.GetText
            Else
                MessageBox.Show(Me.ParentForm, "The clipboard does not contain a valid hex color.", "Invalid clipboard content", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If
        Catch ex As Exception
            MessageBox.Show(Me.ParentForm, $"Failed to read from the clipboard due to an error: {ex.Message}", "Failed to access clipboard", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End Try
        If regPat.Match(input).Success Then
            'Execute the assignment
            Dim out As New List(Of Byte)
            For i = 0 To 3
                Dim parsedByte As Byte = 0
                ' After the regex match each pair parses, so the failure branch only reports the
                ' problem.
                If Byte.TryParse(input.Substring(i * 2, 2), Globalization.NumberStyles.HexNumber, CultureInfo.InvariantCulture, parsedByte) Then
                    out.Add(parsedByte)
                Else
                    MessageBox.Show(Me.ParentForm, "The clipboard does not contain a valid hex color.", "Invalid clipboard content", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return
                End If
            Next
            ' The byte order A, R, G, B matches Copy. Going through SelectedColor updates both the
            ' button and the track bar, and the event is raised even when the pasted colour equals
            ' the current one.
            Me.SelectedColor = Color.FromArgb(out.Item(0), out.Item(1), out.Item(2), out.Item(3))
            RaiseEvent SelectedColorChanged(Me, EventArgs.Empty)
        Else
            MessageBox.Show(Me.ParentForm, "The clipboard does not contain a valid hex color.", "Invalid clipboard content", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

#End Region

End Class
End Namespace
