' Builds eight radio buttons around the empty centre of a 3×3 table and treats the index of the
' checked one as the legend position, so list order decides which cell stands for which enum
' value.
Imports prilarix.jwGraph
Namespace UserInterface
Public Class LegendPositionEditorControl

    Private ReadOnly buttons As List(Of RadioButton)

    Public Sub New()

        InitializeComponent()

        Panel1.BorderStyle = BorderStyle.FixedSingle

        buttons = New List(Of RadioButton)
        CreateRadioButtons()

    End Sub

    Public Property LegendPosition As Legend.enumLegendPosition
        Get
            For i = 0 To buttons.Count - 1
                If buttons(i).Checked Then
                    ' The loop index converts directly to the enum value; if no button is checked,
                    ' TopRight is returned instead.
                    Return i
                End If
            Next
            Return Legend.enumLegendPosition.TopRight
        End Get
        Set(value As Legend.enumLegendPosition)
            Dim index As Int32 = value
            ' Values outside 0 to 7 have no button, so the list indexer throws for them.
            buttons(index).Checked = True
        End Set
    End Property

    Private Sub CreateRadioButtons()

        Dim positions = GetPositions()

        For i = 0 To 7
            Dim button = GetRadioButton()
            With positions(i)
                button.Anchor = .Item3
                TableLayoutPanel1.SetCellPosition(button, New TableLayoutPanelCellPosition(.Item1, .Item2))
                TableLayoutPanel1.Controls.Add(button)
                buttons.Add(button)
            End With
        Next

        buttons(0).Checked = True

    End Sub

    Private Function GetPositions() As List(Of (Int32, Int32, AnchorStyles))

        ' Each tuple is (column, row, anchor); cell (1,1) is skipped, and the anchor pushes each
        ' button toward the outer edge of its cell.
        Return New List(Of (Int32, Int32, AnchorStyles)) From {(0, 0, AnchorStyles.Left), (1, 0, AnchorStyles.Top), (2, 0, AnchorStyles.Right),
            (0, 1, AnchorStyles.Left), (2, 1, AnchorStyles.Right), (0, 2, AnchorStyles.Left), (1, 2, AnchorStyles.Bottom), (2, 2, AnchorStyles.Right)}

    End Function

    Private Function GetRadioButton() As RadioButton

        Return New RadioButton With {.Text = String.Empty, .AutoSize = True}

    End Function

End Class
End Namespace
