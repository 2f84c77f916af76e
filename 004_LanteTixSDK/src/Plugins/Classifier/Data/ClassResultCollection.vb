Namespace Plugins.Classifier.Data
    ''' <summary>
    ''' Represents a collection of individual classifier results bound to a common set of classes.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ClassResultCollection
        Inherits ObjectModel.ReadOnlyCollection(Of ClassResult)

        ''' <summary>
        ''' Initializes a new instance of the <see cref="ClassResultCollection"/> class.
        ''' </summary>
        ''' <param name="items">The list of <see cref="ClassResult"/> objects.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal items As System.Collections.Generic.IList(Of ClassResult))

            ' ReadOnlyCollection wraps items without copying, so changes to the passed list show
            ' through. Passing Nothing throws ArgumentNullException.
            MyBase.New(items)

        End Sub
    End Class
End Namespace
