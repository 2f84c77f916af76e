' Stand-in for the CodeMeter licence API (assembly WibuCmNET, namespace CodeMeter), which is
' outside code that no registry serves. It holds only the members the launchers call, and there
' is no dongle and no licence server behind it: CmAccess always refuses (returns Nothing), by
' no setting, file, date or argument.
Namespace CodeMeter

    ''' <summary>The kind of handle CmAccess is asked for.</summary>
    Public Enum CmAccessOption
        SysEntry
    End Enum

    ''' <summary>A handle to an accessed licence entry. Never handed out by this stand-in.</summary>
    Public Class HCMSysEntry
    End Class

    ''' <summary>What CmAccess is asked for: firm code, product code and access flags.</summary>
    Public Class CmAccess
        <Flags>
        Public Enum [Option] As UInteger
            CmExclusive = 1
            CmNoWait = 2
        End Enum

        Public Property FirmCode As UInteger
        Public Property ProductCode As UInteger
        Public Property Ctrl As [Option]
    End Class

    Public Class Api
        ''' <summary>
        ''' Asks for access to a licence entry. No runtime or dongle is behind this stand-in, so
        ''' access is always refused: the result is Nothing.
        ''' </summary>
        Public Function CmAccess(opt As CmAccessOption, access As CmAccess) As HCMSysEntry
            Return Nothing
        End Function

        ''' <summary>Releases an entry that CmAccess handed out (this stand-in hands out none).</summary>
        Public Sub CmRelease(entry As HCMSysEntry)
        End Sub
    End Class
End Namespace

' 003's files import this namespace; the API's types all stand in CodeMeter.
Namespace WibuCmNET
End Namespace
