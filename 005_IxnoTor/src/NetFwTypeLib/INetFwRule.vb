Option Strict On
Option Explicit On
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices

Namespace NetFwTypeLib
''' <summary>
''' IDispatch view of one firewall rule. Each property is reached by its DispId, so those numbers
''' must match the COM interface; declaration order does not matter. Gaps in the DispIds are members
''' not declared here. RemotePorts and RemoteAddresses take comma-separated lists, where an asterisk
''' means all. When both an allow rule and a block rule match a connection, the block rule wins.
''' </summary>
<ComImport>
<InterfaceType(ComInterfaceType.InterfaceIsIDispatch)>
<Guid("AF230D27-BABA-4E42-ACED-F524F22CFCE2")>
<TypeIdentifier>
Public Interface INetFwRule

#Region "Pre-Windows 7"

    ''' <summary>
    ''' Gets or sets the friendly name of the rule.
    ''' </summary>
    <DispId(1)>
    Property Name() As String

    ''' <summary>
    ''' Gets or sets the application name to which the rule applies.
    ''' </summary>
    <DispId(3)>
    Property ApplicationName() As String

    ''' <summary>
    ''' Gets or sets a specific character string that contains a comma-separated
    ''' list of remote ports that the firewall rule affects. To specify all
    ''' ports, set the RemotePorts property to the wildcard character asterisk
    ''' (*).
    ''' </summary>
    ''' 
    ''' <remarks>
    ''' The default setting is an asterisk.
    ''' </remarks>
    ' url: https://msdn.microsoft.com/en-us/library/windows/desktop/aa364726(v=vs.85).aspx
    <DispId(7)>
    Property RemotePorts() As String

    ''' <summary>
    ''' Gets or sets a specific character string that contains a comma-separated
    ''' list of remote addresses that the firewall rule affects. To specify all
    ''' addresses, set the RemoteAddresses property to the wildcard character
    ''' asterisk (*).
    ''' </summary>
    ''' 
    ''' <remarks>
    ''' This property only accepts addresses in numeric format (not strings). It
    ''' also accepts the subnet mask.
    ''' 
    ''' The default setting is an asterisk.
    ''' 
    ''' The valid formats for lists of remote addresses include:
    ''' 
    ''' * IPv4
    ''' * IPv6
    ''' * Subnet
    ''' * Local subnet (for firewall rules only)
    ''' * DHCP (for firewall rules only)
    ''' * WINS (for firewall rules only)
    ''' * DNS (for firewall rules only)
    ''' * Range of addresses. The valid format for a range of addresses is
    '''   StartAddr-EndAddr. All addresses from StartAddr to EndAddr will be
    '''   allowed or blocked, depending on the firewall rule properties. The
    '''   range will be from StartAddr to EndAddr. ANY is not valid as the
    '''   EndAddr. EndAddr must be of equal or higher value than StartAddr .
    '''   Example of valid syntax: "1.1.1.1-2.2.2.2" indicates an IPv4 address
    '''   range from 1.1.1.1 to 2.2.2.2.
    ''' </remarks>
    ' url: https://msdn.microsoft.com/en-us/library/windows/desktop/aa364728(v=vs.85).aspx
    <DispId(9)>
    Property RemoteAddresses() As String

    ''' <summary>
    ''' Gets or sets whether the rule is enabled.
    ''' </summary>
    <DispId(14)>
    Property Enabled() As Boolean

    ''' <summary>
    ''' Gets or sets the action taken when the rule matches.
    ''' </summary>
    <DispId(18)>
    Property Action() As NET_FW_ACTION_

#End Region ' Pre-Windows 7

End Interface
End Namespace
