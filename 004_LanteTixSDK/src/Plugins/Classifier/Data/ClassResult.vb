Namespace Plugins.Classifier.Data
    ''' <summary>
    ''' Represents the certainty of assigning a class to the spectrum.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ClassResult

        Private _SourceClass As ClassifierClass
        Private _Score As Double

        ''' <summary>
        ''' Initializes a new instance of the <see cref="ClassResult"/> class.
        ''' </summary>
        ''' <param name="sourceClass">The <see cref="ClassifierClass"/> object representing the class to which the spectrum is assigned.</param>
        ''' <param name="score">The highest relative certainty based on all considered class settings of all considered classes.</param>
        ''' <exception cref="ArgumentNullException"><paramref name="sourceClass"></paramref> parameter was a Nothing reference.</exception>
        ''' <remarks></remarks>
        Public Sub New(ByVal sourceClass As ClassifierClass, ByVal score As Double)
            ' score is not range-checked: any Double is accepted, including NaN or negative
            ' values. ClassificationResult.Best takes the highest.
            If (sourceClass Is Nothing) Then
                Throw New ArgumentNullException("sourceClass")
            End If

            Me._SourceClass = sourceClass
            Me._Score = score
        End Sub

        ''' <summary>
        ''' Gets the class to which the results relate
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property SourceClass() As ClassifierClass
            Get
                Return Me._SourceClass
            End Get
        End Property

        ''' <summary>
        ''' Gets the value of certainty of assigning a class to the spectrum.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Score() As Double
            Get
                Return Me._Score
            End Get
        End Property

        ''' <summary>
        ''' When overridden in derived class, gets the specialized persistent values that should be saved and returned on subsequent occasions.
        ''' </summary>
        ''' <returns>An object derived from <see cref="ClassResultPersistanceData"/> that stores the specialized persistent values.</returns>
        ''' <remarks>By default returns nothing. Override to provide specialized persistence data needed by a particular implementation of the plugin.</remarks>
        Public Overridable Function GetPersistenceValues() As ClassResultPersistanceData

            ' Callers get Nothing unless a derived class overrides this, and must handle that
            ' case.
            Return Nothing

        End Function
    End Class
End Namespace
