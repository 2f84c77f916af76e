' Holds one column for tabbed export: a list of header lines, a list of cell strings reached by
' index through the default property, and a free Tag object.
Imports prilarix.jwGraph
Namespace Global.prilarix.Tools.TabbedExporter
Public Class Column
    Public Tag As Object
    Public Property Items As List(Of String) = New List(Of String)
    Public Property Header As List(Of String) = New List(Of String)

    Public Sub New()
    End Sub

    Public Sub New(Header As String)
        Me.Header.Add(Header)
    End Sub

    Public ReadOnly Property Length As Integer
        Get
            ' Returns -1 when Items was set to Nothing, which tells that case apart from an empty
            ' list.
            If Items IsNot Nothing Then Return Items.Count Else Return -1
        End Get
    End Property

    Default Public Property Item(index As Integer) As String
        Get
            Return Items(index)
        End Get
        Set(value As String)
            Items(index) = value
        End Set
    End Property

End Class
End Namespace
