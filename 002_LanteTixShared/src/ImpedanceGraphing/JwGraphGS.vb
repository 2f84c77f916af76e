' A graph control that follows GlobalGraphSettings. It applies the shared zoom and tooltip values
' when built, again on its first paint, and whenever RequestGlobalUpdate raises
' GlobalUpdateRequested.
Imports prilarix.jwGraph
Imports prilarix.jwGraph.Series
Imports prilarix.jwGraph.Axis
Imports prilarix.jwGraph.GraphObjects

Namespace ImpedanceGraphing

Public Class JwGraphGS
    Inherits jwGraphControl

    Private isStartupInitialized As Boolean

    Public Sub New()

        MyBase.SetStyle(ControlStyles.Selectable, False)

        Dim analysisObject As New AnalysisLineObject(Me, MyBase.XAxis, MyBase.Y1Axis, 0, 0, 1, 1, clsClippedGraphObject.enClipArea.Both)
        analysisObject.ShowSlope = True
        MyBase.SetStyleObject(analysisObject)


        Me.PlotStyleKey = String.Empty

        isStartupInitialized = False

        ApplyGlobalSettings()
        AddHandler GlobalGraphSettings.GlobalUpdateRequested, AddressOf Me.HandleGlobalUpdateRequest
        AddHandler Me.Paint, AddressOf Me.HandlePaint
    End Sub

    ''' <summary>
    ''' Runs once: the flag and the RemoveHandler make sure later paints skip applying the settings
    ''' again.
    ''' </summary>
    Private Sub HandlePaint(sender As Object, e As EventArgs)
        If Not isStartupInitialized Then
            isStartupInitialized = True
            ApplyGlobalSettings()
            RemoveHandler Me.Paint, AddressOf Me.HandlePaint
        End If
    End Sub


    Public Property PlotStyleKey() As String

    Private Sub HandleGlobalUpdateRequest(sender As Object, e As EventArgs)
        ApplyGlobalSettings()
    End Sub

    ''' <summary>
    ''' RequestGlobalUpdate can be called from any thread, so the work is passed to the control's
    ''' own thread through Invoke before any properties are set.
    ''' </summary>
    Public Sub ApplyGlobalSettings()
        If Me.InvokeRequired Then
            Me.Invoke(Sub() ApplyGlobalSettings())
        Else
            Me.UseLegacyZooming = GlobalGraphSettings.UseLegacyZooming
            Me.DatapointShowDelay = GlobalGraphSettings.DatapointTooltipDisplayDuration.TotalMilliseconds
        End If
    End Sub

End Class

End Namespace
