' Maps each left-mouse action of the graph control to the cursor shown for it, in a shared table
' built once when the class is first used. Custom cursors come from resource byte arrays: each is
' written to a temporary file, loaded through the User32 LoadCursorFromFile call, wrapped in a
' Cursor, and the file is deleted. GetCursor is a plain lookup in that table, and both a missing
' entry and a failed load end in the crosshair cursor.
Imports System.Runtime.InteropServices

Class CursorHandler

    ''' <summary>
    ''' Each entry loads its own cursor, so actions sharing one resource (the two rulers, the two
    ''' area kinds) still get separate Cursor objects.
    ''' </summary>
    Private Shared ReadOnly SharedCursors As New Dictionary(Of jwGraphControl.enLeftMouseAction, Cursor) From {
        {jwGraphControl.enLeftMouseAction.CreateAnnotation, LoadCursorFromResource(My.Resources.annotationcursor)},
        {jwGraphControl.enLeftMouseAction.CreateArea, LoadCursorFromResource(My.Resources.areacursor)},
        {jwGraphControl.enLeftMouseAction.CreateCircle, LoadCursorFromResource(My.Resources.circlecursor)},
        {jwGraphControl.enLeftMouseAction.CreateLine, LoadCursorFromResource(My.Resources.analinecursor)},
        {jwGraphControl.enLeftMouseAction.CreateRectangle, LoadCursorFromResource(My.Resources.rectcursor)},
        {jwGraphControl.enLeftMouseAction.CreateRulerY1, LoadCursorFromResource(My.Resources.rulercursor)},
        {jwGraphControl.enLeftMouseAction.CreateRulerY2, LoadCursorFromResource(My.Resources.rulercursor)},
        {jwGraphControl.enLeftMouseAction.CreateSimpleLine, LoadCursorFromResource(My.Resources.linecursor)},
        {jwGraphControl.enLeftMouseAction.CreateText, LoadCursorFromResource(My.Resources.textcursor)},
        {jwGraphControl.enLeftMouseAction.CreateVerticalArea, LoadCursorFromResource(My.Resources.areacursor)},
        {jwGraphControl.enLeftMouseAction.ErasePoint, LoadCursorFromResource(My.Resources.erasercursor)},
        {jwGraphControl.enLeftMouseAction.MoveGraph, Cursors.SizeAll},
        {jwGraphControl.enLeftMouseAction.SelectPointsRect, LoadCursorFromResource(My.Resources.selectpointscursor)},
        {jwGraphControl.enLeftMouseAction.ZoomIn, Cursors.Default}
    }

    Public Shared Function GetCursor(mouse As jwGraphControl.enLeftMouseAction) As Cursor
        Dim c As Cursor = Nothing
        ' Any action without an entry, for example one added to the enum later, falls back to the
        ' crosshair.
        If SharedCursors.TryGetValue(mouse, c) Then
            Return c
        Else
            Return Cursors.Cross
        End If
    End Function

    ''' <summary>
    ''' The empty body is replaced by the native call; with best-fit mapping off, a temp path
    ''' holding characters that cannot be converted to ANSI throws instead of being silently
    ''' altered.
    ''' </summary>
    <DllImport("User32.dll", CharSet:=CharSet.Ansi, BestFitMapping:=False, ThrowOnUnmappableChar:=True)>
    Private Shared Function LoadCursorFromFile(str As String) As IntPtr
        ' Handle To a Cursor
    End Function

    ''' <summary>
    ''' Creates a cursor from a ressource. Works only if ressource image object is an icon. 
    ''' </summary>
    Private Shared Function LoadCursorFromResource(CursorRessource As Byte()) As Cursor
        ' Starting empty lets the Finally block tell whether a temp file was ever created.
        Dim FileName As String = String.Empty
        Try
            'Create temp file.
            FileName = IO.Path.GetTempFileName()
            'Write cursor bytes to temp file.
            IO.File.WriteAllBytes(FileName, CursorRessource)
            'Load temp file as cursor handle.
            Return New Cursor(LoadCursorFromFile(FileName))
        Catch ex As Exception
            ' Failure at any step gives the crosshair, including a failed load, since a zero
            ' handle makes the Cursor constructor throw.
            Return Cursors.Cross
        Finally
            ' Runs after the cursor handle is loaded, so the file is no longer needed; delete
            ' errors are swallowed so they cannot replace the returned cursor.
            Try
                If Not String.IsNullOrEmpty(FileName) Then IO.File.Delete(FileName)
            Catch ex As Exception
            End Try
        End Try
    End Function

End Class
