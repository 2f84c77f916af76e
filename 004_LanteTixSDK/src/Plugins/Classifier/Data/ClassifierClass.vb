Namespace Plugins.Classifier.Data
    ''' <summary>
    ''' Stores all the information that identifies a class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ClassifierClass

        Private _Category As String
        Private _DisplayString As String

        ''' <summary>
        ''' Initializes a new instance of the <see cref="ClassifierClass"/> class.
        ''' </summary>
        ''' <param name="category">A string that uniquely identifies the class category and is used to compare classes for equality.</param>
        ''' <param name="displayString">A string used to display the class to the user.</param>
        ''' <exception cref="System.ArgumentNullException">The displayString parameter was Nothing or empty.</exception>
        ''' <remarks></remarks>
        Public Sub New(ByVal category As String, ByVal displayString As String)

            ' An empty displayString is rejected with ArgumentNullException, the same as Nothing.
            ' category is not checked and may be Nothing or empty.
            If (String.IsNullOrEmpty(displayString)) Then
                Throw New ArgumentNullException("displayString")
            End If

            ' Both values are fixed after construction; the class exposes no setters.
            Me._Category = category
            Me._DisplayString = displayString

        End Sub

        ''' <summary>
        ''' Gets a string that uniquely identifies the class category and is used to compare classes for equality.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Category() As String
            Get
                Return Me._Category
            End Get
        End Property

        ''' <summary>
        ''' Gets a string used to display the class to the user.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property DisplayString() As String
            Get
                Return Me._DisplayString
            End Get
        End Property

    End Class
End Namespace
