''' <summary>
''' Plain data holder; Files stays Nothing until assigned and does not start as an empty list.
''' </summary>
Public Class Tutorial
    Public Property SubFolder As String
    Public Property Document As String
    Public Property Files As List(Of String)

End Class
