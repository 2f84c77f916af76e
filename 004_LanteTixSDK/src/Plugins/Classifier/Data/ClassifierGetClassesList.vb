Namespace Plugins.Classifier.Data
    ''' <summary>
    ''' Represents the list of possible classes that the classifier supplies
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ClassifierGetClassesList
        Inherits List(Of ClassifierClass)

        ''' <summary>
        ''' Cancel starts as False, so a list created with New is an uncancelled result.
        ''' CancelMessage starts as Nothing.
        ''' </summary>
        Private _Cancel As Boolean
        Private _CancelMessage As String

        ''' <summary>
        ''' Gets or sets the value indicating if the operation of populating this list was canceled
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Cancel() As Boolean
            Get
                Return _Cancel
            End Get
            Set(ByVal value As Boolean)
                _Cancel = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the value indicating the cause of the fact that populating of list was canceled
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CancelMessage() As String
            Get
                Return _CancelMessage
            End Get
            Set(ByVal value As String)
                _CancelMessage = value
            End Set
        End Property

        ''' <summary>
        ''' Gets an in-memory representation of the <see cref="ClassifierGetClassesList"/> object with the <see cref="Cancel"/> flag set to True
        ''' </summary>
        ''' <param name="message">The <see cref="CancelMessage"/> for the created object.</param>
        ''' <returns>An in-memory representation of the <see cref="ClassifierGetClassesList"/> object with the <see cref="Cancel"/> flag set to True</returns>
        ''' <remarks></remarks>
        Public Shared Function GetCanceled(ByVal message As String) As ClassifierGetClassesList
            ' The returned list is empty. message is stored as given and may be Nothing.
            Dim result As New ClassifierGetClassesList()
            result.Cancel = True
            result.CancelMessage = message
            Return result
        End Function

    End Class
End Namespace
