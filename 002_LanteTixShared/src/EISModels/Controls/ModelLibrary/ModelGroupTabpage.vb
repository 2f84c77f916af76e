Namespace EISModels.Controls.ModelLibrary
''' <summary>
''' Tab page that shows one category's tiles.
''' </summary>
Public Class ModelGroupTabpage

    Private ReadOnly flc As FlowLayoutPanel

    Public Sub New()
        MyBase.New
        Me.InitializeComponent
        flc = New FlowLayoutPanel
        ' Copies the white background that InitializeComponent has already set.
        flc.BackColor = Me.BackColor
        Me.Controls.Add(flc)
        flc.Dock = DockStyle.Fill
        flc.FlowDirection = FlowDirection.LeftToRight
        ' No wrapping plus AutoScroll gives a single row that scrolls sideways.
        flc.WrapContents = False
        flc.AutoScroll = True
        flc.Padding = New Padding(1)
    End Sub

    Public Sub Setup(groupName As String)
        Me.Text = groupName
    End Sub

    ''' <summary>
    ''' Removes and disposes every tile so the page can be filled again.
    ''' </summary>
    Public Sub ClearControls()
        For i As Integer = flc.Controls.Count - 1 To 0 Step -1
            flc.Controls(i).Dispose()
        Next
        flc.Controls.Clear()
    End Sub

    ''' <summary>
    ''' Appends the tile at the end of the row and returns it so the caller can attach events.
    ''' </summary>
    Public Function AddModel(model As LibraryModel, provider As EISModelProvider, size As Single) As DisplayModel
        Dim disp As New DisplayModel()
        disp.SetModel(model, provider, size)
        flc.Controls.Add(disp)
        Return disp
    End Function

End Class
End Namespace
