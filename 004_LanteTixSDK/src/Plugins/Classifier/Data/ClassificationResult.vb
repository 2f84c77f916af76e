Namespace Plugins.Classifier.Data
    ''' <summary>
    ''' Represents the collection of classifier results along with settings used to obtain them
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ClassificationResult

        Private _Results As ClassResultCollection
        Private _UsedSettings As ClassifierSettingsBase
        Private _UsedClassSettings As ClassifierClassSettingsBase

        Public Sub New(ByVal results As IEnumerable(Of ClassResult), ByVal usedSettings As ClassifierSettingsBase, ByVal usedClassSettings As ClassifierClassSettingsBase)

            ' ToList copies the sequence, so later changes to results do not reach this object.
            ' Passing Nothing for results throws ArgumentNullException.
            Me._Results = New ClassResultCollection(results.ToList())
            ' Both settings objects are kept by reference, not copied, and may be Nothing.
            Me._UsedSettings = usedSettings
            Me._UsedClassSettings = usedClassSettings

        End Sub

        ''' <summary>
        ''' Gets a <see cref="ClassResultCollection"/> object containing the classification results
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Results() As ClassResultCollection
            Get
                Return Me._Results
            End Get
        End Property

        ''' <summary>
        ''' Gets the <see cref="ClassifierSettingsBase"/> object representing the settings used during classification
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property UsedSettings() As ClassifierSettingsBase
            Get
                Return Me._UsedSettings
            End Get
        End Property

        ''' <summary>
        ''' Gets the <see cref="ClassifierClassSettingsBase"/> object representing the settings that defined the classes laveraged during classification
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property UsedClassSettings() As ClassifierClassSettingsBase
            Get
                Return Me._UsedClassSettings
            End Get
        End Property

        ''' <summary>
        ''' Gets the best <see cref="ClassResult"/> within the results.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Best() As ClassResult
            Get
                ' An empty collection yields Nothing, so callers must check before using Best.
                If (Me.Results.Count = 0) Then
                    Return Nothing
                End If

                ' OrderByDescending is stable, so among equal top scores the first one in Results
                ' wins. NaN scores sort last.
                Return (Me.Results.OrderByDescending(Function(c) c.Score)).First()

            End Get
        End Property

    End Class
End Namespace
