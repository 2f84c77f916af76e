' Guard checks for element tests: each method throws AssertException when its condition fails
' rather than returning a result, so a test stops at its first failed check. Overloads that take
' text pass it on as the exception message, and the Double overloads judge equality through
' TestingMethodsCommon.DoubleEqual.
Namespace ElementTests
    Public Class Assert

        ''' <summary>
        ''' With no message given, the failure carries only the exception's default text.
        ''' </summary>
        Public Shared Sub IsTrue(ByVal b As Boolean)
            If (Not b) Then
                Throw New AssertException
            End If
        End Sub

        Public Shared Sub IsTrue(ByVal b As Boolean, ByVal Message As String)
            If (Not b) Then
                Throw New AssertException(Message)
            End If
        End Sub

        Public Shared Sub IsFalse(ByVal b As Boolean)
            If b Then
                Throw New AssertException
            End If
        End Sub

        Public Shared Sub IsFalse(ByVal b As Boolean, ByVal Message As String)
            If b Then
                Throw New AssertException(Message)
            End If
        End Sub

        ''' <summary>
        ''' The G17 format prints each Double with enough digits to round-trip, so values that
        ''' differ only in late digits still show as different.
        ''' </summary>
        Public Shared Sub AreEqual(ByVal d1 As Double, ByVal d2 As Double, ByVal message As String)
            If Not TestingMethodsCommon.DoubleEqual(d1, d2) Then
                Throw New AssertException(String.Format("{0} - {1:G17} <> {2:G17}", message, d1, d2))
            End If
        End Sub

        ''' <summary>
        ''' Same as the overload above, but also hands eps to DoubleEqual.
        ''' </summary>
        Public Shared Sub AreEqual(ByVal d1 As Double, ByVal d2 As Double, ByVal eps As Double, ByVal message As String)
            If Not TestingMethodsCommon.DoubleEqual(d1, d2, eps) Then
                Throw New AssertException(String.Format("{0} - {1:G17} <> {2:G17}", message, d1, d2))
            End If
        End Sub

        Public Shared Sub AreEqual(ByVal d1 As Integer, ByVal d2 As Integer, ByVal message As String)
            If Not (d1 = d2) Then
                Throw New AssertException(String.Format("{0} - {1} <> {2}", message, d1, d2))
            End If
        End Sub

        Public Shared Sub IsNotNull(ByVal o As Object, ByVal message As String)
            If o Is Nothing Then
                Throw New AssertException(message)
            End If
        End Sub

        Public Shared Sub IsNull(ByVal o As Object, ByVal message As String)
            If Not (o Is Nothing) Then
                Throw New AssertException(message)
            End If
        End Sub
    End Class
End Namespace
