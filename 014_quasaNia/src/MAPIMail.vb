' Sends a plain-text email through the Simple MAPI mail client installed on Windows. SendMail
' copies one recipient and one originator descriptor into unmanaged memory, links both into a
' message and hands the message to MAPISendMail. The Finally block releases that memory on every
' path.
Imports System.Runtime.InteropServices
Public Class MAPIMail


    ''' <summary>
    ''' Field order and types must match the native Simple MAPI message layout, since Sequential
    ''' layout maps them one to one. As a class, it reaches native code by reference.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> Public Class MapiMessage
        Public reserved As Integer
        Public subject As String
        Public noteText As String
        Public messageType As String
        Public dateReceived As String
        Public conversationID As String
        Public flags As Integer
        Public originator As IntPtr
        Public recipCount As Integer
        Public recips As IntPtr
        Public fileCount As Integer
        Public files As IntPtr
    End Class


    ''' <summary>
    ''' Mirrors the native recipient descriptor; recipClass 0 marks the originator and 1 a To
    ''' recipient.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> Public Class MapiRecipDesc
        Public reserved As Integer
        Public recipClass As Integer
        Public name As String
        Public address As String
        Public eIDSize As Integer
        Public entryID As IntPtr = System.IntPtr.Zero
    End Class


    <DllImport("MAPI32.DLL")> Private Shared Function MAPISendMail( _
    ByVal sess As IntPtr, _
    ByVal hwnd As IntPtr, _
    ByVal message As MapiMessage, _
   ByVal flg As Integer, _
   ByVal rsv As Integer) As Integer
    End Function

    Public Shared Function SendMail(ByVal [TO] As String, _
    ByVal [FROM] As String, _
    ByVal Subject As String, _
    ByVal Message As String) As Integer
        Dim _recipto As New MapiRecipDesc
        _recipto.name = [TO]
        ' The "SMTP:" prefix tells the mail client which address type follows.
        _recipto.address = "SMTP:" + [TO]
        _recipto.recipClass = 1
        Dim RecipTo As IntPtr = Marshal.AllocHGlobal(Marshal.SizeOf(GetType(MapiRecipDesc)))
        Marshal.StructureToPtr(_recipto, RecipTo, False)

        Dim _recipfrom As New MapiRecipDesc
        _recipfrom.name = [FROM]
        _recipfrom.address = "SMTP:" + [FROM]
        _recipfrom.recipClass = 0
        Dim RecipFrom As IntPtr = Marshal.AllocHGlobal(Marshal.SizeOf(GetType(MapiRecipDesc)))
        Marshal.StructureToPtr(_recipfrom, RecipFrom, False)

        Try
            Dim mapiMsg As New MapiMessage
            mapiMsg.subject = Subject
            mapiMsg.noteText = Message
            mapiMsg.recips = RecipTo
            mapiMsg.recipCount = 1
            mapiMsg.originator = RecipFrom
            ' Flag 1 lets MAPI show a logon prompt, and flag 8 shows the compose dialog before
            ' sending.
            MAPISendMail(IntPtr.Zero, IntPtr.Zero, mapiMsg, 0 _
                     Or 1 _
                     Or 8, _
                     0)

            ' The native status code is not checked, so 1 only means that no managed exception
            ' occurred.
            Return 1
        Catch ex As Exception
            Return 0
        Finally
            ' DestroyStructure frees the strings marshaled inside each block and must run before
            ' FreeHGlobal releases the block itself.
            Marshal.DestroyStructure(RecipTo, GetType(MapiRecipDesc))
            Marshal.DestroyStructure(RecipFrom, GetType(MapiRecipDesc))
            Marshal.FreeHGlobal(RecipTo)
            Marshal.FreeHGlobal(RecipFrom)
        End Try
    End Function 'SendMail

End Class
