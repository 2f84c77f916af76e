Namespace Plugins

    ''' <summary>
    ''' Base class for plugins that are only used within LanteTix and have access to the program interfaces.
    ''' </summary>
    Public MustInherit Class LanteTixOnlyPlugin
        Inherits LanteTixPlugin

        Private INTERNAL_LANTETIX_PROGRAM_INTERFACE As ILanteTixProgramInterface
        Private INTERNAL_LANTETIX_WCF_INTERFACE As LanteTixWCFLink.ILanteTixWCFLink

        ''' <summary>
        ''' The WCF interface of the running program.
        ''' </summary>
        Protected ReadOnly Property LanteTixWCFInterface As LanteTixWCFLink.ILanteTixWCFLink
            Get
                Return INTERNAL_LANTETIX_WCF_INTERFACE
            End Get
        End Property

        ''' <summary>
        ''' The program interface of the running program.
        ''' </summary>
        Protected ReadOnly Property LanteTixProgramInterface As ILanteTixProgramInterface
            Get
                Return INTERNAL_LANTETIX_PROGRAM_INTERFACE
            End Get
        End Property

        Public Sub InternalSetWCFInstance(ByVal instance As LanteTixWCFLink.ILanteTixWCFLink)
            If INTERNAL_LANTETIX_WCF_INTERFACE Is Nothing Then
                INTERNAL_LANTETIX_WCF_INTERFACE = instance
            Else
                Throw New InvalidOperationException("The WCF instance can not be set multiple times!")
            End If
        End Sub

        Public Sub InternalSetProgramInstance(ByVal instance As ILanteTixProgramInterface)
            If INTERNAL_LANTETIX_PROGRAM_INTERFACE Is Nothing Then
                INTERNAL_LANTETIX_PROGRAM_INTERFACE = instance
            Else
                Throw New InvalidOperationException("The program instance can not be set multiple times!")
            End If
        End Sub
    End Class

End Namespace
