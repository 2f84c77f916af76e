' IP family preference; zero, NoIPPreference, is the default for unset values.
Namespace IxnoTor.Tools
Public Enum FindIPMode
    NoIPPreference = 0
    ForceIPv4 = 1
    ForceIPv6 = 2
End Enum
End Namespace
