' Holds one named graph style definition: a set of plot styles, its plot assignments, identity,
' timestamps and a format version. A definition carrying an older version is brought forward by
' Migrate, which appends the assignments each later version expects. Duplicate makes a deep copy
' that keeps the same UniqueID; NewUniqueID gives a copy its own identity.
Namespace GraphStylesv2
Public Class GraphStyleDefinition
    ''' <summary>
    ''' Migrate stops at this value and Empty builds at it.
    ''' </summary>
    Public Const CurrentVersion As Integer = 2

    <Obsolete("Use the other constructor instead")>
    Public Sub New()
        Me.New(0)
    End Sub
    ''' <summary>
    ''' Each construction draws a fresh GUID string as UniqueID.
    ''' </summary>
    Public Sub New(version As Integer)
        Me.DefinitionVersion = version
        Me.UniqueID = Guid.NewGuid.ToString
    End Sub

    ''' <summary>
    ''' Returns a new definition with its own UniqueID on every read, not a shared instance, so
    ''' changing one never affects later reads.
    ''' </summary>
    Public Shared ReadOnly Property Empty As GraphStyleDefinition
        Get
            Return New GraphStyleDefinition(CurrentVersion)
        End Get
    End Property

    Public Property IsPremade As Boolean = False
    Public Property UniqueID As String
    Public Property Name As String = "New style definition"
    Public Property Description As String = String.Empty
    ''' <summary>
    ''' Both timestamps default to construction time in UTC; Duplicate overwrites them with the
    ''' source's values.
    ''' </summary>
    Public Property CreatedOn As Date = Date.UtcNow
    Public Property ChangedOn As Date = Date.UtcNow

    ''' <summary>
    ''' PlotStyle may contain a set of styles for different plots: over all, I want Definitions
    ''' to be compatible with old style definitions.
    ''' </summary>
    ''' <remarks></remarks>
    Private _PlotStyles As New PlotStyleCollection
    Private _PlotAssignments As New PlotAssignmentCollection

    Public ReadOnly Property PlotStyles As PlotStyleCollection
        Get
            Return _PlotStyles
        End Get
    End Property
    Public ReadOnly Property PlotAssignments As PlotAssignmentCollection
        Get
            Return _PlotAssignments
        End Get
    End Property

    Public Property DefinitionVersion As Integer

    ''' <summary>
    ''' Each plot style and assignment is copied through its own Duplicate, so edits to the copy's
    ''' collections leave the original alone. UniqueID is copied too, so the copy counts as the same
    ''' definition until NewUniqueID is called.
    ''' </summary>
    Public Function Duplicate() As GraphStyleDefinition
        Dim dup As New GraphStyleDefinition(Me.DefinitionVersion)
        For Each item In Me.PlotStyles
            dup.PlotStyles.Add(item.Duplicate)
        Next
        For Each item In Me.PlotAssignments
            dup.PlotAssignments.Add(item.Duplicate)
        Next
        dup.Name = Me.Name
        dup.Description = Me.Description
        dup.CreatedOn = Me.CreatedOn
        dup.ChangedOn = Me.ChangedOn
        dup.UniqueID = Me.UniqueID
        dup.IsPremade = Me.IsPremade
        Return dup
    End Function

    Public Sub NewUniqueID()
        Me.UniqueID = Guid.NewGuid.ToString
    End Sub

    ''' <summary>
    ''' Returns true if the definition was upgraded
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Migrate() As Boolean
        ' The steps run in ascending order and each ends by raising the version. A version 0
        ' definition passes through both: it gains five assignments, then one more, and ends at
        ' version 2. A version that matches neither step, such as 3, is left as is while True is
        ' still returned.
        If Me.DefinitionVersion = CurrentVersion Then Return False

        If Me.DefinitionVersion = 0 Then
            Me.PlotAssignments.Add(New PlotAssignment("RX_KKV2_SPECTRUM_PLOT", "Multi Spectrum Plot"))
            Me.PlotAssignments.Add(New PlotAssignment("RX_KKV2_RESIDUAL_PLOT", "Residual Plot"))
            Me.PlotAssignments.Add(New PlotAssignment("RX_KKV2_HISTOGRAM_PLOT", "Histogram Plot"))
            Me.PlotAssignments.Add(New PlotAssignment("RX_KKV2_CDF_PLOT", "CDF Plot"))
            Me.PlotAssignments.Add(New PlotAssignment("RX_KKV2_MU_PLOT", "Multi-Line-Scatter Plot"))
            Me.DefinitionVersion = 1
        End If

        If Me.DefinitionVersion = 1 Then
            Me.PlotAssignments.Add(New PlotAssignment("RX_DRTV2_STATS_PLOT", "Multi-Line Plot"))
            Me.DefinitionVersion = 2
        End If

        Return True
    End Function

End Class
End Namespace
