Namespace Plugins
''' <summary>
''' Passed when creating classifier settings. StandaloneRun means the program closes once the plugin
''' terminates.
''' </summary>
Public Enum ExecutionMode As Integer

    ''' <summary>
    ''' The plugin has been called from the program user interface and the main program will only be closed on exit.
    ''' </summary>
    FromUserInterface

    ''' <summary>
    ''' The plugin has been started as standalone-plugin and the program will be closed after the plugin terminates.
    ''' </summary>
    StandaloneRun

End Enum
End Namespace
