Imports System.ComponentModel

Namespace Global.prilarix.Tools.Controls

''' <summary>Menu item of the graph menus; the drawing lives in quasaNia's HQMenuItem.</summary>
Public Class HQMenuItem
    Inherits quasaNia.GeneralTools.HQMenuItem

    Public Sub New()
        MyBase.New()
    End Sub
End Class

''' <summary>Tool strip button of the graph dialogs; the drawing lives in quasaNia's HQToolStripButton.</summary>
Public Class HQToolStripButton
    Inherits quasaNia.GeneralTools.CustomControls.HQToolStripButton
End Class

''' <summary>Designer that lets a control only be moved or widened (quasaNia's FixedHeightControlDesigner).</summary>
Public Class FixedHeightDesigner
    Inherits quasaNia.GeneralTools.FixedHeightControlDesigner
End Class

''' <summary>Text box for a number (quasaNia's NumericInputbox).</summary>
Public Class NumericInputbox
    Inherits quasaNia.GeneralTools.NumericInputbox
End Class

''' <summary>
''' A 3×3 grid of squares, one of them highlighted in SelectedColor. Clicking a square selects its
''' position and raises Click of the inner TableLayoutPanel.
''' </summary>
Public Class PositionSelector
    Inherits UserControl

    Public Enum Position
        TopLeft
        TopCenter
        TopRight
        CenterLeft
        Center
        CenterRight
        BottomLeft
        BottomCenter
        BottomRight
    End Enum

    Private Class ClickTable
        Inherits TableLayoutPanel
        Public Sub RaiseClick()
            OnClick(EventArgs.Empty)
        End Sub
    End Class

    Private ReadOnly table As New ClickTable With {.Dock = DockStyle.Fill, .ColumnCount = 3, .RowCount = 3}
    Private ReadOnly cells(8) As Panel
    Private _SelectedPosition As Position = Position.TopLeft
    Private _SelectedColor As Color = Color.LightGreen
    Private _NonSelectedColor As Color = Color.ForestGreen

    Public Sub New()
        For i = 0 To 2
            table.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.33F))
            table.RowStyles.Add(New RowStyle(SizeType.Percent, 33.33F))
        Next
        For i = 0 To 8
            Dim p As New Panel With {.Dock = DockStyle.Fill, .Margin = New Padding(2), .Tag = CType(i, Position)}
            AddHandler p.Click, AddressOf HandleCellClick
            cells(i) = p
            table.Controls.Add(p, i Mod 3, i \ 3)
        Next
        Controls.Add(table)
        UpdateColors()
    End Sub

    Private _CanSelectCenter As Boolean = True
    Public Property CanSelectCenter As Boolean
        Get
            Return _CanSelectCenter
        End Get
        Set(value As Boolean)
            _CanSelectCenter = value
            UpdateColors()
        End Set
    End Property

    Public Property SelectedPosition As Position
        Get
            Return _SelectedPosition
        End Get
        Set(value As Position)
            _SelectedPosition = value
            UpdateColors()
        End Set
    End Property

    Public Property SelectedColor As Color
        Get
            Return _SelectedColor
        End Get
        Set(value As Color)
            _SelectedColor = value
            UpdateColors()
        End Set
    End Property

    Public Property NonSelectedColor As Color
        Get
            Return _NonSelectedColor
        End Get
        Set(value As Color)
            _NonSelectedColor = value
            UpdateColors()
        End Set
    End Property

    Private Sub HandleCellClick(sender As Object, e As EventArgs)
        Dim pos = CType(DirectCast(sender, Panel).Tag, Position)
        If pos = Position.Center AndAlso Not CanSelectCenter Then Return
        SelectedPosition = pos
        table.RaiseClick()
    End Sub

    Private Sub UpdateColors()
        For i = 0 To 8
            If cells(i) Is Nothing Then Continue For
            If i = Position.Center AndAlso Not CanSelectCenter Then
                cells(i).BackColor = Color.Transparent
            Else
                cells(i).BackColor = If(i = _SelectedPosition, _SelectedColor, _NonSelectedColor)
            End If
        Next
    End Sub
End Class

End Namespace
