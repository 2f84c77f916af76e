Namespace Plugins
''' <summary>
''' Tells the host whether the plugin finished before returning or keeps running on a separate
''' thread.
''' </summary>
Public Enum PluginCompletionType As Integer

    ''' <summary>
    ''' The plugin has been executed in both synchronized and asynchronized mode immediately.
    ''' that means was not executed in a separated thread.
    ''' </summary>
    Immediately

    ''' <summary>
    ''' The plugin is execute asynchronously in a separated thread.
    ''' </summary>
    LongRunning

End Enum
End Namespace
