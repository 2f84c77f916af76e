' A StringWriter that reports UTF-8 as its encoding, so XML declarations written through it name
' UTF-8 rather than UTF-16.
Imports System.IO
Imports System.Text

Namespace GeneralTools
    Public Class UTF8StringWriter
        Inherits StringWriter

        Public Overrides ReadOnly Property Encoding() As Encoding
            Get
                Return Encoding.UTF8
            End Get
        End Property
    End Class
End Namespace
