Imports System.Runtime.InteropServices

Namespace jwNetTools.NetworkConnectionCheck

''' <summary>
''' Enumeration for TCP Connection Table Classes
''' </summary>
''' <remarks>
''' http://www.microsoft.com/msdownload/platformsdk/sdkupdate/psdkfiles.htm
''' #define TCP_TABLE_BASIC_LISTENER        0
''' #define TCP_TABLE_BASIC_CONNECTIONS     1
''' #define TCP_TABLE_BASIC_ALL             2
''' #define TCP_TABLE_OWNER_PID_LISTENER    3
''' #define TCP_TABLE_OWNER_PID_CONNECTIONS 4
''' #define TCP_TABLE_OWNER_PID_ALL         5
''' </remarks>
Public Enum TcpTableClass
    ''' <summary>
    ''' Values are implicit, 0 to 8, and must keep this order to match the native TCP_TABLE_CLASS
    ''' numbering; the module variants are 6 to 8.
    ''' </summary>
    TCP_TABLE_BASIC_LISTENER
    TCP_TABLE_BASIC_CONNECTIONS
    TCP_TABLE_BASIC_ALL
    TCP_TABLE_OWNER_PID_LISTENER
    TCP_TABLE_OWNER_PID_CONNECTIONS
    TCP_TABLE_OWNER_PID_ALL
    TCP_TABLE_OWNER_MODULE_LISTENER
    TCP_TABLE_OWNER_MODULE_CONNECTIONS
    TCP_TABLE_OWNER_MODULE_ALL
End Enum

''' <summary>
''' Enumeration for UDP Connection Table Classes
''' </summary>
''' <remarks>
''' http://www.microsoft.com/msdownload/platformsdk/sdkupdate/psdkfiles.htm
''' #define UDP_TABLE_BASIC         0
''' #define UDP_TABLE_OWNER_PID     1
''' </remarks>
Public Enum UdpTableClass
    ''' <summary>
    ''' Implicit values 0 to 2; the order must match the native UDP_TABLE_CLASS numbering.
    ''' </summary>
    UDP_TABLE_BASIC
    UDP_TABLE_OWNER_PID
    UDP_TABLE_OWNER_MODULE
End Enum

''' <summary>
''' Enumeration for any IP-networked datagram/packet
''' </summary>
Public Enum Protocol
    TCP
    UDP
End Enum

''' <summary>
''' Enumerator for MibTcpState
''' </summary>
''' <remarks>
''' http://www.faqs.org/rfcs/rfc2012.html
''' </remarks>
Public Enum MibTcpState
    CLOSED = 1
    [LISTENING] = 2
    SYN_SENT = 3
    SYN_RCVD = 4
    ESTABLISHED = 5
    FIN_WAIT1 = 6
    FIN_WAIT2 = 7
    CLOSE_WAIT = 8
    CLOSING = 9
    LAST_ACK = 10
    TIME_WAIT = 11
    DELETE_TCB = 12
    ''' <summary>
    ''' NONE is 0 even though it is listed last; the other values follow the MIB TCP state
    ''' numbering.
    ''' </summary>
    NONE = 0
End Enum

''' <summary>
''' Sequential layout mirrors the native row field by field; reordering fields breaks marshalling.
''' </summary>
<StructLayout(LayoutKind.Sequential)> _
Public Structure MIB_TCPROW_OWNER_PID

    'DWORD is System.UInt32 in C#
    Public state As MibTcpState
    Public localAddr As UInt32
    ''' <summary>
    ''' Ports arrive as a 4-byte DWORD holding the port in network byte order in the first two
    ''' bytes.
    ''' </summary>
    <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4)> _
    Public localPort() As Byte
    Public remoteAddr As UInt32
    <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4)> _
    Public remotePort() As Byte
    Public owningPid As Int32

End Structure

<StructLayout(LayoutKind.Sequential)> _
Public Structure MIB_TCPTABLE_OWNER_PID
    Public dwNumEntries As UInteger
    ''' <summary>
    ''' SizeConst 1 marshals only the first row; the other dwNumEntries - 1 rows follow in memory
    ''' and must be read separately.
    ''' </summary>
    <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1, ArraySubType:=UnmanagedType.Struct)> _
    Public table() As MIB_TCPROW_OWNER_PID
End Structure

<StructLayout(LayoutKind.Sequential)> _
Public Structure MIB_UDPROW_OWNER_PID
    Public localAddr As UInt32
    <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4)> _
    Public localPort() As Byte
    Public owningPid As Int32
End Structure

<StructLayout(LayoutKind.Sequential)> _
Public Structure MIB_UDPTABLE_OWNER_PID
    Public dwNumEntries As UInteger
    <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1, ArraySubType:=UnmanagedType.Struct)> _
    Public table() As MIB_UDPROW_OWNER_PID
End Structure

End Namespace
