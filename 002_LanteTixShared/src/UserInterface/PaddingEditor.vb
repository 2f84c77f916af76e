' Edits a Padding through four NumericUpDown spinners. Each spinner is paired in an Editor record
' with a setter that rebuilds one side of currentValue and a getter that reads that side from a
' Padding. Setting Value pushes all four sides into the spinners. A user change to any spinner
' goes through HandleNumChanged to its setter, so currentValue is rebuilt one side at a time. The
' list order (left, right, top, bottom) is the order in which the spinners are written.
Imports System.ComponentModel
Imports LanteTix_Shared.UserInterface
Namespace UserInterface
Public Class PaddingEditor

    Private currentValue As Padding
    Private ReadOnly Editors As List(Of Editor)

    Public Sub New()
        InitializeComponent()
        Editors = New List(Of Editor) From {
            New Editor(NumLeft, AddressOf SetLeft, AddressOf GetLeft),
            New Editor(NumRight, AddressOf SetRight, AddressOf GetRight),
            New Editor(NumTop, AddressOf SetTop, AddressOf GetTop),
            New Editor(NumBottom, AddressOf SetBottom, AddressOf GetBottom)
        }
        ' Runs before the ValueChanged handlers are attached, so filling the spinners here calls
        ' no setter.
        SetPadding(New Padding(20))
        For Each ed As Editor In Editors
            AddHandler ed.Num.ValueChanged, AddressOf HandleNumChanged
        Next
    End Sub

    ''' <summary>
    ''' The owning popup calls this before reading Value, and it ends initialization on every
    ''' spinner.
    ''' </summary>
    Public Sub ValidateValue()
        For Each ed As Editor In Editors
            ed.Num.EndInit()
        Next
    End Sub

    Public Property Value As Padding
        Get
            Return currentValue
        End Get
        Set(ByVal value As Padding)
            If value <> currentValue Then
                SetPadding(value)
            End If
        End Set
    End Property

    Private Sub SetPadding(padding As Padding)
        ' The field is assigned first, so when the spinner writes below echo back through
        ' HandleNumChanged, each setter rewrites its side with the value it already holds.
        currentValue = padding
        For Each ed As Editor In Editors
            ' A side outside a spinner's Minimum–Maximum range makes this assignment throw
            ' ArgumentOutOfRangeException.
            ed.Num.Value = ed.GetAction(padding)
        Next
    End Sub

    Private Sub SetLeft(value As Integer)
        currentValue = New Padding(value, currentValue.Top, currentValue.Right, currentValue.Bottom)
    End Sub
    Private Sub SetRight(value As Integer)
        currentValue = New Padding(currentValue.Left, currentValue.Top, value, currentValue.Bottom)
    End Sub
    Private Sub SetTop(value As Integer)
        currentValue = New Padding(currentValue.Left, value, currentValue.Right, currentValue.Bottom)
    End Sub
    Private Sub SetBottom(value As Integer)
        currentValue = New Padding(currentValue.Left, currentValue.Top, currentValue.Right, value)
    End Sub

    Private Function GetLeft(padding As Padding) As Integer
        Return padding.Left
    End Function
    Private Function GetRight(padding As Padding) As Integer
        Return padding.Right
    End Function
    Private Function GetTop(padding As Padding) As Integer
        Return padding.Top
    End Function
    Private Function GetBottom(padding As Padding) As Integer
        Return padding.Bottom
    End Function

    Private Sub HandleNumChanged(sender As Object, e As EventArgs)
        For Each ed As Editor In Editors
            If ed.Num Is sender Then
                ' Convert.ToInt32 rounds a Decimal to the nearest integer, with ties going to the
                ' even one, so 2.5 becomes 2 and 3.5 becomes 4.
                Dim val As Integer = Convert.ToInt32(ed.Num.Value)
                ed.SetAction(val)
                Return
            End If
        Next
    End Sub

    ''' <summary>
    ''' A value type that is copied out of the list on each loop; this is harmless because all its
    ''' fields are references.
    ''' </summary>
    Private Structure Editor
        Public Num As NumericUpDown
        Public SetAction As Action(Of Integer)
        Public GetAction As Func(Of Padding, Integer)
        Public Sub New(num As NumericUpDown, setAction As Action(Of Integer), getAction As Func(Of Padding, Integer))
            Me.Num = num
            Me.SetAction = setAction
            Me.GetAction = getAction
        End Sub
    End Structure

End Class
End Namespace
