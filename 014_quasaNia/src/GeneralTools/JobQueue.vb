' Runs queued jobs as thread-pool tasks, at most MaximumConcurrentThreads at once, and hands each
' result to ResultHandler. AddJob enqueues under a lock and sets an auto-reset event that wakes
' the single background loop started by Start. That loop dequeues jobs and waits on a second event
' while the active count is at the limit. It starts one task per job, and each task's continuation
' decrements the count and sets that event. Pause, Stop and Dispose cancel the loop's token and
' set both events so it exits; StopAfterComplete instead lets it drain the queue and then signal a
' caller's handle.
Namespace GeneralTools
Public Class JobQueue(Of TJob, TResult)
    Implements IDisposable

    Public JobHandler As Func(Of TJob, TResult)
    Public ResultHandler As Action(Of TResult)

    ''' <summary>
    ''' The loop reads this limit at each throttle check, so a new value applies from the next job
    ''' dispatched.
    ''' </summary>
    Private _MaximumConcurrentThreads As Integer = 10

    Public Property MaximumConcurrentThreads As Integer
        Get
            Return _MaximumConcurrentThreads
        End Get
        Set(value As Integer)
            _MaximumConcurrentThreads = value
        End Set
    End Property
    Private QueueWaitHandle As System.Threading.EventWaitHandle
    Private MaxThreadsWaitHandle As System.Threading.EventWaitHandle
    Private TokenSource As System.Threading.CancellationTokenSource
    ''' <summary>
    ''' Changed only through Interlocked. It counts a job from just before its task starts until its
    ''' continuation's Finally block.
    ''' </summary>
    Private CurrentActiveJobs As Integer = 0

    Private AddJobSynclock As Object

    Private Jobs As New Queue(Of TJob)
    ReadOnly Property CurrentJobCount As Integer
        Get
            Return Jobs.Count
        End Get
    End Property
    ReadOnly Property CurrentActiveJobCount As Integer
        Get
            Return CurrentActiveJobs
        End Get
    End Property

    Private DoStopAfterComplete As Boolean

    Private DoStopAfterCompleteWaitHandle As System.Threading.EventWaitHandle

    ''' <summary>
    ''' The loop locks on this same handle, so the flag and the handle are published together.
    ''' Setting QueueWaitHandle wakes a loop idle on an empty queue so it sees the flag at once.
    ''' </summary>
    Sub StopAfterComplete(WaitHandle As System.Threading.EventWaitHandle)
        SyncLock WaitHandle
            DoStopAfterCompleteWaitHandle = WaitHandle
            DoStopAfterComplete = True
        End SyncLock
        QueueWaitHandle.Set()
    End Sub
    Private _IsRunning As Boolean = False
    Private RunTask As System.Threading.Tasks.Task
    ReadOnly Property IsRunning As Boolean
        Get
            Return _IsRunning
        End Get
    End Property

    Private Sub Run()
        ' Start has set _IsRunning before this runs.
        Do

            If Not Jobs.Count > 0 Then
                If DoStopAfterCompleteWaitHandle IsNot Nothing Then
                    SyncLock DoStopAfterCompleteWaitHandle
                        ' The count is rechecked inside the lock. When the loop ends here,
                        ' _IsRunning is cleared before the caller's handle is signalled, so a
                        ' waiter that then calls Start launches a new loop.
                        If DoStopAfterComplete = True AndAlso Jobs.Count = 0 Then
                            _IsRunning = False
                            DoStopAfterCompleteWaitHandle.Set()
                            Return
                        End If
                    End SyncLock
                End If

                ' The queue is empty: Wait until a job was added.
                If Jobs.Count = 0 Then
                    ' The event is auto-reset: one Set from AddJob, StopAfterComplete, Pause, Stop
                    ' or Dispose releases this wait, and the outer loop re-evaluates.
                    QueueWaitHandle.WaitOne()
                End If
            End If

            Do While Jobs.Count > 0

                ' With the default limit of 10 and 10 jobs active, the loop sleeps until a
                ' finishing job sets MaxThreadsWaitHandle, then rechecks. Pause, Stop and Dispose
                ' also set it, so cancellation ends the wait.
                Do While CurrentActiveJobs >= MaximumConcurrentThreads AndAlso Not TokenSource.IsCancellationRequested
                    MaxThreadsWaitHandle.WaitOne()
                Loop

                If TokenSource.IsCancellationRequested Then
                    Exit Do
                End If

                Dim CurrentJob As TJob
                SyncLock AddJobSynclock
                    ' Stop may have cleared the queue after the count check above, so the count is
                    ' tested again under the lock shared with AddJob and Stop.
                    If Jobs.Count = 0 Then
                        Exit Do
                    End If
                    CurrentJob = Jobs.Dequeue

                End SyncLock

                ' The task is created unstarted and the continuation is attached before Start, so
                ' JobCompleted runs even for a job that finishes instantly.
                Dim CurrentTask = New System.Threading.Tasks.Task(Of TResult)(Function() JobHandler(CurrentJob))
                CurrentTask.ContinueWith(AddressOf JobCompleted)

                ' Counting before Start means the continuation's decrement can never run ahead of
                ' this increment.
                Threading.Interlocked.Increment(CurrentActiveJobs)

                CurrentTask.Start()

            Loop

            ' Stop running when the user has canceled this job.
        Loop While Not TokenSource.IsCancellationRequested


        ' Reached after cancellation. Jobs already started keep running and still report through
        ' JobCompleted; after Pause, unstarted jobs stay queued.
        _IsRunning = False
    End Sub

    ''' <summary>
    ''' Runs as each job's continuation, possibly on several pool threads at once, so ResultHandler
    ''' may be called concurrently. If JobHandler threw, reading Result rethrows as an
    ''' AggregateException and ResultHandler is skipped, but the Finally block still frees the slot.
    ''' </summary>
    Private Sub JobCompleted(ByVal JobTask As System.Threading.Tasks.Task(Of TResult))

        Try
            If ResultHandler IsNot Nothing Then
                ResultHandler(JobTask.Result)
            End If
        Finally
            Threading.Interlocked.Decrement(CurrentActiveJobs)

            MaxThreadsWaitHandle.Set()
        End Try

    End Sub
    Sub AddJob(Job As TJob)
        SyncLock AddJobSynclock
            Jobs.Enqueue(Job)
        End SyncLock

        ' Set outside the lock. If the loop is busy dispatching, the event stays set and its next
        ' empty-queue wait returns at once.
        QueueWaitHandle.Set()
    End Sub

    Sub Start()
        ' After Pause or Stop the old loop may still be winding down; waiting for it lets this
        ' Start run the queue instead of being ignored.
        If IsRunning AndAlso TokenSource.IsCancellationRequested Then RunTask.Wait()
        If IsRunning = False Then

            If JobHandler Is Nothing Then
                Throw New Exception("No job handler was specified!")
            End If

            ' A cancelled CancellationTokenSource cannot be reset, so each run gets a fresh one.
            ' Resetting both events discards signals left over from Pause or Stop.
            TokenSource = New System.Threading.CancellationTokenSource
            QueueWaitHandle.Reset()
            MaxThreadsWaitHandle.Reset()

            ' Set before Task.Run so a repeated Start sees IsRunning and does not launch a second
            ' loop.
            _IsRunning = True
            RunTask = System.Threading.Tasks.Task.Run(Sub() Run())

        End If
    End Sub


    ''' <summary>
    ''' Leaves the queue intact, so a later Start resumes the remaining jobs. Running tasks are not
    ''' interrupted.
    ''' </summary>
    Sub Pause()
        If IsRunning = True Then
            TokenSource.Cancel()
            QueueWaitHandle.Set()
            MaxThreadsWaitHandle.Set()
        End If
    End Sub
    Sub [Stop]()
        If IsRunning = True Then
            TokenSource.Cancel()
            QueueWaitHandle.Set()
            MaxThreadsWaitHandle.Set()

            ' Unlike Pause, this discards pending jobs, under the lock so it cannot interleave
            ' with a dequeue.
            SyncLock AddJobSynclock
                Jobs.Clear()
            End SyncLock
        End If
    End Sub
    Sub New()
        Jobs = New Queue(Of TJob)
        _IsRunning = False
        Jobs = New Queue(Of TJob)
        DoStopAfterComplete = False
        QueueWaitHandle = New System.Threading.EventWaitHandle(False, Threading.EventResetMode.AutoReset)
        MaxThreadsWaitHandle = New System.Threading.EventWaitHandle(False, Threading.EventResetMode.AutoReset)
        TokenSource = New System.Threading.CancellationTokenSource

        AddJobSynclock = New Object

    End Sub

    Sub New(JobHandler As Func(Of TJob, TResult))
        Me.New()
        Me.JobHandler = JobHandler
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Only the first call acts; it stops the loop the same way Pause does.
        If Not Me.disposedValue Then
            If disposing Then
                TokenSource.Cancel()
                QueueWaitHandle.Set()
                MaxThreadsWaitHandle.Set()
            End If

        End If
        Me.disposedValue = True
    End Sub

    ' Этот код добавлен редактором Visual Basic, чтобы правильно реализовать шаблон высвобождаемого класса.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Не изменяйте этот код. Разместите код очистки выше в методе Dispose(disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region


End Class
End Namespace
