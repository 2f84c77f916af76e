Namespace Plugins

    ''' <summary>
    ''' An empty base class for plugins that provide library functions.
    ''' </summary>
    ''' <remarks>
    ''' Plugins created based on LanteTixPlugin_Generic may carry library functions which are used by other plugins.
    ''' </remarks>
    Public MustInherit Class LanteTixPlugin_Generic
        Inherits LanteTixOnlyPlugin
    End Class

End Namespace
