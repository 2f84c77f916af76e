' Holds the settings for reading Biologic MPR data: a split mode, a custom split tag, a point
' count, whether LanteTix automatic splitting is used, and a list pairing integers with column
' types. The constructor sets defaults of Multi split mode, zero for both numbers and automatic
' splitting on. The properties pass straight through to their backing fields without validation.
Imports LanteTix_Shared.PremadePlugins.ImpedanceFileFormats.Biologic.MPRUniversal_Column.ColumnTypes

Namespace PremadePlugins.ImpedanceFileFormats.Biologic
    Public Class BiologicMPROptions

        Private _SplitMode As MPRSplitMode
        Private _CustomSplitTag As Integer
        Private _NoPoints As Integer
        Private _UseLanteTixAutoSplit As Boolean

        ''' <summary>
        ''' The list is created with the object and exposed read-only, so callers cannot replace it
        ''' but add and remove entries in this same instance.
        ''' </summary>
        Private _CustomTags As IList(Of Tuple(Of Integer, MPRUniversal_Column.ColumnTypes)) = New List(Of Tuple(Of Integer, MPRUniversal_Column.ColumnTypes))

        Public Property SplitMode() As MPRSplitMode
            Get
                Return _SplitMode
            End Get
            Set
                _SplitMode = Value
            End Set
        End Property

        Public Property CustomSplitTag() As Integer
            Get
                Return _CustomSplitTag
            End Get
            Set
                _CustomSplitTag = Value
            End Set
        End Property

        Public Property NoPoints() As Integer
            Get
                Return _NoPoints
            End Get
            Set
                _NoPoints = Value
            End Set
        End Property

        Public Property UseLanteTixAutoSplit() As Boolean
            Get
                Return _UseLanteTixAutoSplit
            End Get
            Set
                _UseLanteTixAutoSplit = Value
            End Set
        End Property

        Public ReadOnly Property CustomTags() As IList(Of Tuple(Of Integer, MPRUniversal_Column.ColumnTypes))
            Get
                Return _CustomTags
            End Get
        End Property

        Public Sub New()
            Me.SplitMode = MPRSplitMode.Multi
            Me.NoPoints = 0
            Me.CustomSplitTag = 0
            Me.UseLanteTixAutoSplit = True
        End Sub
    End Class


End Namespace
