' Holds one exported column as a list of header lines plus a list of item strings, with a default
' indexer onto the items.
Namespace FileHandling.TabbedExporter
Public Class Column
    Public Tag As Object
    Public Property Items As List(Of String)
    Public Property Header As List(Of String)
    Public Sub New()
        Me.Items = New List(Of String)
        Me.Header = New List(Of String)
    End Sub
    Public Sub New(Header As String)
        Me.New
        Me.Header.Add(Header)
    End Sub
    Public Sub New(headerLines As IEnumerable(Of String))
        Me.New()
        For Each s As String In headerLines
            Header.Add(s)
        Next
    End Sub
    Public ReadOnly Property Length As Integer
        Get
            ' Returns -1 when Items has been set to Nothing, which sets it apart from an empty
            ' column (0).
            If Items IsNot Nothing Then Return Items.Count Else Return -1
        End Get
    End Property
    Default Public Property Item(index As Integer) As String
        Get
            Return Me.Items(index)
        End Get
        Set
            Me.Items(index) = Value
        End Set
    End Property
End Class
End Namespace
