' Shows a license-unavailable dialog for an error code and lets only one such dialog hold a given
' named mutex at a time. ShowMessage picks the buttons with GetButtons, takes the first license
' from the parameters, and names the mutex with GenerateHash. If that mutex already exists, it
' waits about two seconds and answers Retry or OK without showing a dialog. Otherwise it owns the
' mutex while the dialog runs, then releases it. Log discards every message.
Option Explicit On
Option Strict On
Imports System.ComponentModel
Imports System.Runtime.InteropServices.ComTypes
Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading
Public Class UserMessage

    Private Mutex As Mutex

    Private Sub Log(ByVal Message As String)
    End Sub

    Sub New()

    End Sub

    ''' <summary>
    ''' Hashes the process ID with the three codes, so the same license gets a different name in
    ''' each process. BitConverter formats the 32-byte digest as hyphen-separated hex pairs, 95
    ''' characters in all.
    ''' </summary>
    Private Function GenerateHash(ByVal Firmcode As UInt32, ByVal Productcode As UInt32, ByVal Featuremap As UInt32) As String
        Dim Data As Integer = (Tuple.Create(Process.GetCurrentProcess.Id, Firmcode, Productcode, Featuremap)).GetHashCode()

        Dim inputBytes() As Byte = (Encoding.Unicode.GetBytes(Data.ToString()))
        Dim hasher As New SHA256CryptoServiceProvider()
        Dim hashBytes() As Byte = hasher.ComputeHash(inputBytes)

        Return BitConverter.ToString(hashBytes)
    End Function

    Public Function ShowMessage(ByVal AxProtectorErrorCode As Integer, ByVal Parameters As Dictionary(Of String, Object)) As System.Windows.Forms.DialogResult
        Dim Buttons = GetButtons(AxProtectorErrorCode, Parameters)
        ' Three-button results are reduced to the Retry or OK answers that the early-return branch
        ' produces.
        If Buttons = MessageBoxButtons.AbortRetryIgnore Then Buttons = MessageBoxButtons.RetryCancel
        Log("Message Start: " + Process.GetCurrentProcess.Id.ToString)

        ' Without a license, the mutex name is a fresh GUID, so no other caller can share it.
        Dim Mutexname = Guid.NewGuid().ToString()

        Dim License As Dictionary(Of String, Object) = Nothing
        If Parameters.ContainsKey("Licenses") Then
            Dim Licenses = DirectCast(Parameters("Licenses"), List(Of Dictionary(Of String, Object)))
            If Licenses.Count > 0 Then
                ' Only the first license is used, and an empty list leaves License as Nothing.
                License = Licenses.First()
            End If
            Log("Licenses found: " + Licenses.Count.ToString)
        ElseIf Parameters.ContainsKey("License") Then
            License = DirectCast(Parameters("License"), Dictionary(Of String, Object))
        End If

        Dim Firmcode As UInt32 = 0
        Dim Productcode As UInt32 = 0
        Dim Featuremap As UInt32 = 0

        If Not License Is Nothing Then
            ' DirectCast needs each value boxed as UInt32; a missing key or another numeric type
            ' throws.
            Firmcode = DirectCast(License("FirmCode"), UInt32)
            Productcode = DirectCast(License("ProductCode"), UInt32)
            Featuremap = DirectCast(License("FeatureCode"), UInt32)
            Mutexname = GenerateHash(Firmcode, Productcode, Featuremap)
            Log("Mutexname set to " + Mutexname)
        Else
            Log("Using generic mutexname " + Mutexname)
        End If

        Dim NMutex As Mutex = Nothing
        ' Only checks whether the name exists; the existing mutex is never waited on or released
        ' here.
        If Mutex.TryOpenExisting(Mutexname, NMutex) Then
            Log("Mutex already exists")
            ' Twenty 100 ms sleeps, pumping messages between them, give about two seconds.
            For Waittime As Integer = 1 To 20
                Threading.Thread.Sleep(100)
                Application.DoEvents()
            Next
            Log("Other mutex was signaled")

            If Buttons = MessageBoxButtons.RetryCancel Then
                Return System.Windows.Forms.DialogResult.Retry
            Else
                Return System.Windows.Forms.DialogResult.OK
            End If
        Else
            ' Created as owned by the calling thread, which is why that same thread releases it
            ' after waiting.
            Using currentMutex As New Mutex(True, Mutexname)
                Dim result As DialogResult

                Log("Mutex registered: " + Mutexname)
                ' The dialog runs on a thread-pool thread, and the caller stays blocked in Wait
                ' until it closes.
                Dim msgBoxTask = Task.Run(
                Sub()
                    Using dialog As New frmLicenseUnavailable(AxProtectorErrorCode, Firmcode, Productcode, Featuremap)
                        result = dialog.ShowDialog
                    End Using
                End Sub)

                msgBoxTask.Wait()
                currentMutex.ReleaseMutex()
                currentMutex.Close()
                Log("Mutex released")
                Return result
            End Using
        End If
    End Function

    Private _EnableQueryAccessData As Boolean = False

    Public Property EnableQueryAccessData As Boolean
        Get
            Return _EnableQueryAccessData
        End Get
        Set(ByVal value As Boolean)
            _EnableQueryAccessData = value
            Log("EnableQueryAccessData set to " + value.ToString)

        End Set
    End Property

    Public Sub SetAccessData(ByRef axAccValues As Dictionary(Of String, Object))
        ' ByRef replaces the caller's reference with a new empty dictionary; its old contents are
        ' not touched.
        axAccValues = New Dictionary(Of String, Object)
    End Sub

    Public Sub QueryAccessData(ByVal axAccValues As Dictionary(Of String, Object))

    End Sub

    ''' <summary>
    ''' Codes 100004, 100009 and 100011 read "Buttons" from Parameters and throw if it is absent.
    ''' For example, 100008 gives OKCancel, 0 gives RetryCancel, and unlisted codes give OK.
    ''' </summary>
    Private Function GetButtons(ByVal AxProtectorErrorcode As Integer, ByVal Parameters As Dictionary(Of String, Object)) As System.Windows.Forms.MessageBoxButtons
        Select Case AxProtectorErrorcode
            Case 0 : Return System.Windows.Forms.MessageBoxButtons.RetryCancel
            Case 100000 : Return System.Windows.Forms.MessageBoxButtons.OK 'System_ProductCodeMissing
            Case 100001 : Return System.Windows.Forms.MessageBoxButtons.OK 'System_GrantNotAvailabled
            Case 100002 : Return System.Windows.Forms.MessageBoxButtons.OK 'System_CheckDenialOfService
            Case 100004 : Return DirectCast(Parameters("Buttons"), System.Windows.Forms.MessageBoxButtons)
            Case 100006 : Return System.Windows.Forms.MessageBoxButtons.OK 'System_LicenseBlocked
            Case 100007 : Return System.Windows.Forms.MessageBoxButtons.OK 'System_ActivationFingerprintFailed
            Case 100008 : Return System.Windows.Forms.MessageBoxButtons.OKCancel 'System_UpdateFailed
            Case 100009 : Return DirectCast(Parameters("Buttons"), System.Windows.Forms.MessageBoxButtons) 'Default buttons
            Case 100011 : Return DirectCast(Parameters("Buttons"), System.Windows.Forms.MessageBoxButtons) 'BuiltIn 3.X
            Case Else
                Return System.Windows.Forms.MessageBoxButtons.OK
        End Select
    End Function

End Class
