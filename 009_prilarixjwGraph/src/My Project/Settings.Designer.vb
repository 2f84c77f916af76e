'------------------------------------------------------------------------------
' My.Settings of the graph library: the saved image export preset (XML of ExportSettings).
'------------------------------------------------------------------------------

Option Strict On
Option Explicit On

Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ExportSettings() As String
            Get
                Return CType(Me("ExportSettings"), String)
            End Get
            Set(value As String)
                Me("ExportSettings") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.prilarix.jwGraph.My.MySettings
            Get
                Return Global.prilarix.jwGraph.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
