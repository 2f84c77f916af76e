Imports CodeMeter

Public Class clsWibuStuff
    Public Const FirmCode As UInteger = 102456UI
    Public Const UniversalFirmCode As UInteger = 6000398UI
    Public Const ProductCode As UInteger = 201UI

    'These are routines to start session with the API
    Public Shared Function IsDongleValid() As Boolean
        Dim bRes As Boolean
        bRes = TryCmAccess()
        Return bRes
    End Function


    Private Shared Function TryCmAccess() As Boolean
        Dim oApi As Api = New Api
        'Request exclusive access
        Dim pSysEntry As HCMSysEntry = Nothing
        Try
            'This structure (class) is used to access the handle via CmAccess
            Dim pCmAccess As New CmAccess

            pCmAccess.FirmCode = FirmCode
            pCmAccess.ProductCode = ProductCode
            ' Exclusive plus no-wait makes CmAccess return Nothing at once when the entry is
            ' already held elsewhere, instead of blocking.
            pCmAccess.Ctrl = CmAccess.Option.CmExclusive + CmAccess.Option.CmNoWait
            'If handle is already blocked, CmAccess returns null, CmGetLastError will be CM_ACCESS_DENIED
            pSysEntry = oApi.CmAccess(CmAccessOption.SysEntry, pCmAccess)
            ' Only FirmCode changes for the retry; the product code and options carry over
            ' from the first attempt.
            If pSysEntry Is Nothing Then

                'We try the universal Firmcode
                pCmAccess.FirmCode = UniversalFirmCode

                pSysEntry = oApi.CmAccess(CmAccessOption.SysEntry, pCmAccess)
                'If CmAccess is null the handle could not be blocked
                If pSysEntry Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            Else
                Return True
            End If
        Finally
            'Release of handle
            If pSysEntry IsNot Nothing Then
                ' This runs after the return value is fixed, so the entry is held only during
                ' the check; True means access was possible at that moment.
                oApi.CmRelease(pSysEntry)
            End If
        End Try
    End Function


End Class
