Imports System.Reflection

Namespace GeneralTools
    ''' <summary>
    ''' Sends mouse-wheel messages to the attached control under the pointer, even when another
    ''' control has the focus.
    ''' </summary>
    Public Class MouseWheelRedirector
        Implements IMessageFilter

        Private Const WM_MOUSEWHEEL As Integer = &H20A
        Private Shared ReadOnly attached As New List(Of Control)
        Private Shared instance As MouseWheelRedirector
        Private Shared ReadOnly onMouseWheelMethod As MethodInfo = GetType(Control).GetMethod("OnMouseWheel", BindingFlags.Instance Or BindingFlags.NonPublic)

        Public Shared Sub Attach(c As Control)
            If instance Is Nothing Then
                instance = New MouseWheelRedirector()
                Application.AddMessageFilter(instance)
            End If
            If Not attached.Contains(c) Then
                attached.Add(c)
                AddHandler c.Disposed, Sub() attached.Remove(c)
            End If
        End Sub

        Public Shared Sub Detach(c As Control)
            attached.Remove(c)
        End Sub

        Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            If m.Msg <> WM_MOUSEWHEEL Then Return False
            Dim pos As Point = Cursor.Position
            For Each c In attached.ToArray()
                If c.IsHandleCreated AndAlso c.Visible AndAlso c.Handle <> m.HWnd AndAlso
                   c.RectangleToScreen(c.ClientRectangle).Contains(pos) Then
                    Dim delta As Integer = CShort((m.WParam.ToInt64() >> 16) And &HFFFF)
                    Dim p As Point = c.PointToClient(pos)
                    onMouseWheelMethod.Invoke(c, {New MouseEventArgs(MouseButtons.None, 0, p.X, p.Y, delta)})
                    Return True
                End If
            Next
            Return False
        End Function
    End Class
End Namespace
