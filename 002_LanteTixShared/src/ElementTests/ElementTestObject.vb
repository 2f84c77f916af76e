' Pairs a name string with a parameterless Sub delegate that callers can invoke.
Option Strict On
Option Explicit On
Option Infer Off


Namespace ElementTests
Public Class ElementTestObject

    Public Delegate Sub ElementTestMethod()

    Public Property Name As String
    Public Property Method As ElementTestMethod

End Class
End Namespace
