Namespace GraphStylesv2.StyleManagement
    ''' <summary>
    ''' Datatype that holds information about a style that was applied.
    ''' </summary>
    Public Class StyleAppliedEventArgs
        Inherits EventArgs
#Region "Private attributes"
        ''' <summary>
        ''' The id of the style applied
        ''' </summary>
        Private _ID As String
#End Region
#Region "Public properties"
        Public Property ID As String
            Get
                Return _ID
            End Get
            Set(ByVal value As String)
                _ID = value
            End Set
        End Property
#End Region
        ''' <summary>
        ''' The id is stored as given, with no check for Nothing or empty, and stays writable after
        ''' construction.
        ''' </summary>
        Public Sub New(ByVal id As String)
            Me.ID = id
        End Sub
    End Class
End Namespace
