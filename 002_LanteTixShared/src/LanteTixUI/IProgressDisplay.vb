' Declares a progress display that resets, reports subtask and job positions with their counts,
' marks itself finished and raises CancelRequested.
Namespace LanteTixUI
Public Interface IProgressDisplay

    Sub Reset()
    Sub UpdateProgress(ByVal idxSubtask As Integer,
                       ByVal nSubtasks As Integer,
                       ByVal idxJob As Integer,
                       ByVal nJobs As Integer)
    Sub SetFinished()
    Event CancelRequested As EventHandler
End Interface
End Namespace
