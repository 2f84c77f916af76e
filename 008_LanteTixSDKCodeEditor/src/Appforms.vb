'  sub class for child form handling (exist,orwhichever)
Public Class Appforms
    ''' <summary>
    ''' Shared references to the open main and compilation forms; Nothing until assigned.
    ''' </summary>
    Public Shared Property frmMain As frmMain
    Public Shared Property frmCompilation As frmCompilation
End Class
