' Declares TestPlugin, which takes a LanteTixPlugin and a StringBuilder named Errors and returns a
' Boolean.
Namespace PluginTests
Public Interface [PluginTest]
    Function TestPlugin(Plugin As LanteTix_SDK.Plugins.LanteTixPlugin,
                        Errors As System.Text.StringBuilder) As Boolean

End Interface
End Namespace
