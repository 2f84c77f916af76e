' Stand-in for the Windows firewall policy COM class "HNetCfg.FwPolicy2" (there is no COM under Mono).
' CreateObject("HNetCfg.FwPolicy2") finds this class by its ProgId; it implements 005's own
' NetFwTypeLib interfaces and is compiled into IxnoTor.exe. It holds firewall rules in memory
' (none on this machine) and hands them out read-only through Rules, as the real policy does.
Imports System.Runtime.InteropServices
Imports NetFwTypeLib

Namespace HNetCfg

<ProgId("HNetCfg.FwPolicy2")>
Public Class FwPolicy2
    Implements INetFwPolicy2

    ''' <summary>The rules this machine's firewall holds.</summary>
    Public Shared ReadOnly HeldRules As New List(Of FwRule)

    Public ReadOnly Property Rules As INetFwRules Implements INetFwPolicy2.Rules
        Get
            Return New FwRules(HeldRules.Cast(Of INetFwRule).ToList())
        End Get
    End Property

    Private Class FwRules
        Implements INetFwRules

        Private ReadOnly items As List(Of INetFwRule)

        Public Sub New(items As List(Of INetFwRule))
            Me.items = items
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements INetFwRules.GetEnumerator, IEnumerable.GetEnumerator
            Return items.GetEnumerator()
        End Function
    End Class
End Class

''' <summary>One firewall rule.</summary>
Public Class FwRule
    Implements INetFwRule

    Public Property Name As String Implements INetFwRule.Name
    Public Property ApplicationName As String Implements INetFwRule.ApplicationName
    Public Property RemotePorts As String Implements INetFwRule.RemotePorts
    Public Property RemoteAddresses As String Implements INetFwRule.RemoteAddresses
    Public Property Enabled As Boolean Implements INetFwRule.Enabled
    Public Property Action As NET_FW_ACTION_ Implements INetFwRule.Action
End Class

End Namespace
