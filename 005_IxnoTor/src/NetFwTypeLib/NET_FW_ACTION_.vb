Option Strict On
Option Explicit On
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices

Namespace NetFwTypeLib
''' <summary>
''' The NET_FW_ACTION enumeration contains values that specify the action
''' Windows Firewall takes when that a rule is matched.
''' </summary>
''' <remarks>
''' <para>The possible values for Windows are:</para>
''' <list type="table">
''' <listheader>
''' <term>Value</term>
''' <term>Meaning</term>
''' </listheader>
''' <item>
''' <term>NET_FW_ACTION_BLOCK = 0,
''' </term>
''' <term>
''' <para>The action is set to block the connection. If both an allow and
''' a block rule apply to a connection, the block rule will overwrite the
''' allow rule.</para>
''' </term>
''' </item>
''' <item>
''' <term>NET_FW_ACTION_ALLOW = 1,
''' </term>
''' <term>
''' <para>The action is set to allow the connection.</para>
''' </term>
''' </item>
''' <item>
''' <term>NET_FW_ACTION_MAX = 2
''' </term>
''' <term>
''' <para>This value is used internally to validate the ranges.</para>
''' </term>
''' </item>
''' </list>
''' </remarks>
' url: https://msdn.microsoft.com/en-us/library/windows/desktop/aa366730(v=vs.85).aspx
<TypeIdentifier("58fbcf7c-e7a9-467c-80b3-fc65e8fcca08", "NetFwTypeLib.NET_FW_ACTION_")>
Public Enum NET_FW_ACTION_
    ''' <summary>
    ''' Block a connection.
    ''' </summary>
    ''' <remarks>
    ''' If both an allow and a block rule apply to a connection, the block rule
    ''' will overwrite the allow rule. Therefore, by default, applications
    ''' cannot override existing block rules if they add allow rules.
    ''' </remarks>
    NET_FW_ACTION_BLOCK = 0
    ''' <summary>
    ''' Allow a connection.
    ''' </summary>
    NET_FW_ACTION_ALLOW = 1
    ''' <summary>
    ''' Maximum value is used for range validation.
    ''' </summary>
    ''' <remarks>
    ''' This value is used internally to validate the ranges.
    ''' </remarks>
    NET_FW_ACTION_MAX = 2
End Enum
End Namespace
