Option Strict On
Option Explicit On
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices

Namespace NetFwTypeLib
''' <summary>
''' Late-bound IDispatch view of the firewall policy. Only Rules is declared, so the members listed
''' below cannot be called through this interface.
''' </summary>
<ComImport>
<InterfaceType(ComInterfaceType.InterfaceIsIDispatch)>
<Guid("98325047-C671-4174-8D81-DEFCD3F03186")>
<TypeIdentifier>
Public Interface INetFwPolicy2

#Region "Pre-Windows 7"

    ' NOTE: Newer versions of Windows implement extensions to this interface.

#Region "Exclusions From Microsoft Documentation"

    ' CurrentProfileTypes
    ' DefaultInboundAction
    ' DefaultOutboundAction
    ' EnableRuleGroup
    ' ExcludedInterfaceTypes
    ' ExcludedInterfaces
    ' Get
    ' GetProfileByType
    ' IsRuleGroupCurrentlyEnabled
    ' LocalPolicyModifyState
    ' Restore
    ' Save
    ' ServiceRestriction

#End Region ' Exclusions From Microsoft Documentation

    ''' <summary>
    ''' Inbound and Outbound NetFwTypeLib.INetFwRules object for the current
    ''' profile
    ''' </summary>
    ' url: https://msdn.microsoft.com/en-us/library/windows/desktop/aa365411(v=vs.85).aspx
    <DispId(7)>
    ReadOnly Property Rules As INetFwRules

#End Region ' Pre-Windows 7

End Interface
End Namespace
