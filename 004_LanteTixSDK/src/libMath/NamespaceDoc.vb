Namespace libMath
    ''' <summary>
    ''' Contains mathematical functionality such as complex numbers and regression methods
    ''' </summary>
    ''' <remarks></remarks>
    Public Class NamespaceDoc
        ' This class only serves for documentation purposes.
        ' It contains the documentation of the namespace. 
    End Class
End Namespace
