Imports System.Threading
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Plugins.Classifier
Imports LanteTix_SDK.Plugins.Classifier.Data

Namespace Plugins
    ''' <summary>
    ''' Base class for classifier plugins. They run a classification on a spectrum, can apply a
    ''' chosen class result, and report progress through ClassifierProgress.
    ''' </summary>
    Public MustInherit Class LanteTixPlugin_Classifier
        Inherits LanteTixOnlyPlugin

        Public Sub New()
        End Sub

        Public MustOverride ReadOnly Property SupportsSelectableClasses As Boolean

        Public MustOverride ReadOnly Property SupportApplyResult As Boolean

        ''' <summary>
        ''' Provides a factory object that allows the creation of learning classes, that belong to this classifier.
        ''' </summary>
        ''' <returns>The factory object.</returns>
        Public MustOverride Function GetFactory() As IClassifierObjectFactory

        ''' <summary>
        ''' Returns all classes that are contained within the given settings object.
        ''' This can be the classifiers common settings or the class-specific settings.
        ''' </summary>
        ''' <param name="mode">Mode of execution. Implementing classes should respond to this by loading substantially different data.</param>
        ''' <param name="settings">Settings object that shall be searched for classes.</param>
        ''' <returns>An enumerable containing found classes.</returns>
        Public MustOverride Function GetClasses(mode As ExecutionMode, settings As ClassifierClassSettingsBase) As IEnumerable(Of ClassifierClass)

        ''' <summary>
        ''' Runs a classification on a spectrum and returns the matching classes.
        ''' </summary>
        ''' <param name="spectrum">Spectrum to classify.</param>
        ''' <param name="mode">Mode of execution. Implementing classes should respond to this by loading substantially different data.</param>
        ''' <param name="settings">Settings of this classification.</param>
        ''' <param name="classes">List of classes for the classifier.</param>
        ''' <param name="cancellation">Cancellation token.</param>
        ''' <returns>
        ''' Enumerable of class results. Each class result represents a success or the best failures if no class succeeded.
        ''' If no class succeeded, the ClassResult.Successful property must be set to False.
        ''' </returns>
        Public MustOverride Function RunClassificationAsync(spectrum As ImpedanceSpectrum,
                                                            mode As ExecutionMode,
                                                            settings As ClassifierSettingsBase,
                                                            classes As ClassifierClassCollection,
                                                            cancellation As CancellationToken) As Task(Of IEnumerable(Of ClassResult))

        ''' <summary>
        ''' Applies the given class result to the given spectrum. This is intended to run the fittings, that belong to the result.
        ''' </summary>
        ''' <param name="spectrum">Spectrum, on which the class result shall be applied.</param>
        ''' <param name="mode">Mode of execution. Implementing classes should respond to this by loading substantially different data.</param>
        ''' <param name="result">The class result to be applied to the spectrum.</param>
        ''' <param name="fullResult">The full classification result, which contains class results of all classes. This can be used for secondary classifiers (See: FilterPluginClassifier)</param>
        ''' <param name="cancel">Cancellation token.</param>
        Public MustOverride Function ApplyClassResultAsync(spectrum As ImpedanceSpectrum,
                                                      mode As ExecutionMode,
                                                      result As ClassResult,
                                                      fullResult As ClassificationResult,
                                                      cancel As CancellationToken) As Task

        ''' <summary>
        ''' This event is raised only through OnClassifierProgress, which UpdateProgress calls.
        ''' </summary>
        Public Event ClassifierProgress As EventHandler(Of ClassifierProgressEventArgs)

        Public Overridable ReadOnly Property DisplayName As String
            Get
                Return Me.Name
            End Get
        End Property

        ''' <summary>
        ''' The default is Maximizer. Classifiers that need another optimizer type override this.
        ''' </summary>
        Public Overridable ReadOnly Property OptimizerType As OptimizerType
            Get
                Return OptimizerType.Maximizer
            End Get
        End Property

        ''' <summary>
        ''' Overrides must call the base method, or ClassifierProgress subscribers receive nothing.
        ''' </summary>
        Protected Overridable Sub OnClassifierProgress(args As ClassifierProgressEventArgs)
            RaiseEvent ClassifierProgress(Me, args)
        End Sub

        ''' <summary>
        ''' Call this after each class finishes so listeners can show how far the run has got.
        ''' </summary>
        Protected Sub UpdateProgress(intermediateResults As IEnumerable(Of ClassResult),
                                     settings As ClassifierSettingsBase,
                                     allClasses As ClassifierClassCollection,
                                     message As String)

            ' The finished count is the number of results passed in, so pass one result per
            ' completed class: 3 results out of 10 classes report 3 of 10. A lazy query is
            ' enumerated here and may be enumerated again by readers of the event args.
            Dim finishedClasses As Integer = intermediateResults.Count
            Dim totalClasses As Integer = allClasses.Count
            Dim args As New ClassifierProgressEventArgs(intermediateResults, settings, allClasses, finishedClasses, totalClasses, message)
            OnClassifierProgress(args)
        End Sub
    End Class
End Namespace
