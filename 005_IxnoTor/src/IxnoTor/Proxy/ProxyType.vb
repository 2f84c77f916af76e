' Lists proxy kinds; None is zero, the default for an unset value.
Namespace IxnoTor.Proxy
Public Enum ProxyType
    None = 0
    Http = 1
    Socks4 = 2
    Socks5 = 3
End Enum
End Namespace
