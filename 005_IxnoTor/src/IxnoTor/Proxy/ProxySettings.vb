Namespace IxnoTor.Proxy
''' <summary>
''' Proxy server settings of a connection. Public with a parameterless constructor, so the
''' XmlSerializer can write and read it.
''' </summary>
Public Class ProxySettings
    Public Property Type As ProxyType = ProxyType.None
    Public Property Address As String = String.Empty
    Public Property Port As Integer
    Public Property Password As String = String.Empty

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies the four values into the target instance.
    ''' </summary>
    Public Sub ApplyTo(ByVal target As ProxySettings)
        target.Type = Me.Type
        target.Address = Me.Address
        target.Port = Me.Port
        target.Password = Me.Password
    End Sub
End Class
End Namespace
