' Control that samples total CPU usage on a timer and draws the recent samples as a filled area
' chart. The performance counter is created on a background task during construction, and each
' tick records 0 until that task has finished or if creation failed. Samples go into the Loads
' queue, which the tick handler and OnPaint share under SyncLock and which is capped at TimeSteps
' entries. Start clears the history before sampling, and so does any change of UpdateInterval.
Namespace GeneralTools
Public Class ProcessorLoadDiagram
    Inherits Control
    Private WithEvents tmrUpdate As Timer
    Private cpuCounter As System.Diagnostics.PerformanceCounter

    Public Sub Start()
        ResetSteps()
        tmrUpdate.Start()
    End Sub

    Public Sub [Stop]()
        tmrUpdate.Stop()
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            If tmrUpdate IsNot Nothing Then
                tmrUpdate.Stop()
                tmrUpdate.Dispose()
            End If
            If cpuCounter IsNot Nothing Then
                cpuCounter.Dispose()
                cpuCounter = Nothing
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private _TimeSteps As Integer
    ''' <summary>
    ''' Number of samples kept and spread across the full width. Lowering it does not trim the queue
    ''' here; each later tick drops only one old sample.
    ''' </summary>
    Public Property TimeSteps As Integer
        Get
            Return _TimeSteps
        End Get
        Set(value As Integer)
            If value <> _TimeSteps Then
                _TimeSteps = value
                Invalidate()
            End If
        End Set
    End Property

    Private _UpdateInterval As Integer
    Public Property UpdateInterval As Integer
        Get
            Return _UpdateInterval
        End Get
        Set(value As Integer)
            ' History is cleared because samples taken at the old spacing would be drawn on the
            ' new time scale.
            _UpdateInterval = value
            tmrUpdate.Interval = value

            SyncLock Loads
                Loads.Clear()
            End SyncLock
            Invalidate()
        End Set
    End Property

    Public Sub ResetSteps()
        SyncLock Loads
            Loads.Clear()
        End SyncLock
    End Sub

    Private Sub BeginInitialize()
        isInitialized = False

        System.Threading.Tasks.Task.Run(Sub()
                                            Try
                                                cpuCounter = New System.Diagnostics.PerformanceCounter("Processor", "% Processor Time", "_Total")
                                            Catch ex As Exception
                                                cpuCounter = Nothing
                                            End Try
                                            isInitialized = True
                                        End Sub)

    End Sub

    Public Sub New()
        Font = New Font("Arial", 10)
        DoubleBuffered = True
        Loads = New Queue(Of Single)
        Me.Height = 40
        Me.Width = 150
        BeginInitialize()
        _TimeSteps = 30
        ' The timer and the Loads queue must exist before UpdateInterval is set, because its
        ' setter writes tmrUpdate.Interval and locks Loads.
        tmrUpdate = New Timer()

        UpdateInterval = 1000
    End Sub

    Dim Loads As Queue(Of Single)
    Dim isInitialized As Boolean
    Private Sub tmrUpdate_Tick(sender As Object, e As EventArgs) Handles tmrUpdate.Tick
        If Me.DesignMode Then Return

        Dim LoadINT As Single = 0

        Try
            If Me.isInitialized AndAlso cpuCounter IsNot Nothing Then
                ' The first NextValue of a new counter returns 0, so the first real sample reads
                ' as idle.
                LoadINT = cpuCounter.NextValue()
            End If
        Catch ex As Exception
        End Try

        SyncLock Loads
            Loads.Enqueue(LoadINT)
            ' Keeps the newest TimeSteps samples; with 30 steps at 1000 ms the chart covers the
            ' last 30 seconds.
            If Loads.Count > TimeSteps Then Loads.Dequeue()
        End SyncLock
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        e.Graphics.Clear(Color.Black)

        Dim Items As List(Of Single) = New List(Of Single)
        If Me.DesignMode Then
            ' Designer preview: TimeSteps+1 points on a sine wave that swings between 15 and 55
            ' percent.
            For I = 0 To TimeSteps
                Dim s As Double = I * UpdateInterval / 1000

                Items.Add(Math.Sin(0.6283185307179586 * UpdateInterval / 1000 * s) * 20 + 35)
            Next
        Else
            SyncLock Loads
                Items.AddRange(Loads)
            End SyncLock
        End If

        ' A line needs two points, so only the label is drawn until the second sample arrives.
        If Items.Count < 2 Then
            e.Graphics.DrawString("CPU", Font, Brushes.Silver, 3, 3)
            Exit Sub
        End If


        ' Spacing that makes TimeSteps samples span the width, e.g. 150 px and 30 steps give about
        ' 5.17 px per sample.
        Dim HorizontalStepSize As Single = Me.ClientRectangle.Width / (TimeSteps - 1)
        Dim Height As Integer = Me.ClientRectangle.Height
        Using gp As New Drawing2D.GraphicsPath
            ' Maps percent to y with 0 at the bottom edge: at 40 px height, 25 percent lands at y
            ' 30.
            Dim PreviousHeight As Single = Height * (1 - Items(0) / 100)

            ' The path starts at the bottom-left corner and later drops back to the bottom under
            ' the last sample, so FillPath fills the area under the curve.
            gp.AddLine(0, Height, 0, PreviousHeight)
            For I = 1 To Items.Count - 1
                Dim FirstHeight As Single = Height * (1 - Items(I - 1) / 100)
                Dim SecondHeight As Single = Height * (1 - Items(I) / 100)
                gp.AddLine(HorizontalStepSize * (I - 1), FirstHeight, I * HorizontalStepSize, SecondHeight)
            Next
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            gp.AddLine((Items.Count - 1) * HorizontalStepSize, Height * (1 - Items(Items.Count - 1) / 100), (Items.Count - 1) * HorizontalStepSize, Height)

            ' The 90-degree gradient runs from red at the top to lime at the bottom, so only high
            ' loads reach the red part.
            Using g As New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, Color.Red, Color.Lime, 90.0F, False)
                e.Graphics.FillPath(g, gp)
            End Using
            e.Graphics.DrawString("CPU", Font, Brushes.Silver, 3, 3)
        End Using

    End Sub
End Class
End Namespace
