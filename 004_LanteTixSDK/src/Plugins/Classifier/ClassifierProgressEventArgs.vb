Namespace Plugins.Classifier
	''' <summary>
	''' Progress event of a classifier
	''' </summary>
	''' <seealso cref="PluginProgressEventArgs" />
	Public Class ClassifierProgressEventArgs
		Inherits PluginProgressEventArgs

		''' <summary>
		''' Intermediate results
		''' </summary>
		Private _IntermediateResults As Data.ClassificationResult

		''' <summary>
		''' Creates a new instance of the event arguments
		''' </summary>
		''' <param name="intermediateResults">Intermediate results </param>
		''' <param name="progress">Progress in percent</param>
		''' <param name="maxProgress">Maximal progress (needs to be bigger or equal to <seealso cref="progress"/></param>
		''' <param name="message">Message</param>
		Public Sub New(intermediateResults As Data.ClassificationResult, progress As Integer, maxProgress As Integer, message As String)
			' The progress values go to the base class unchanged, so the rule that maxProgress is
			' at least progress is left to the caller.
			MyBase.New(progress, maxProgress, message)
			' Nothing is accepted here; consumers of IntermediateResults must allow for it.
			_IntermediateResults = intermediateResults
		End Sub

		''' <summary>
		''' Creates a new instance of the event arguments
		''' </summary>
		''' <param name="intermediateResults">Intermediate results </param>
		''' <param name="usedSettings">Used classifier settings</param>
		''' <param name="allClasses">All classes which have been classified </param>
		''' <param name="progress">Progress in percent</param>
		''' <param name="maxProgress">Maximal progress (needs to be bigger or equal to <seealso cref="progress"/></param>
		''' <param name="message">Message</param>
		Public Sub New(intermediateResults As IEnumerable(Of Data.ClassResult), usedSettings As Data.ClassifierSettingsBase, allClasses As Data.ClassifierClassCollection, progress As Integer, maxProgress As Integer, message As String)
			' allClasses is dereferenced before the result is built, so passing Nothing throws a
			' NullReferenceException rather than an ArgumentNullException. Both usedSettings and
			' allClasses.UsedSettings are handed to ClassificationResult.
			Me.New(New Data.ClassificationResult(intermediateResults, usedSettings, allClasses.UsedSettings), progress, maxProgress, message)
		End Sub

		''' <summary>
		''' Creates a new instance of the event arguments
		''' </summary>
		''' <param name="intermediateResults">Intermediate results </param>
		''' <param name="message">Message</param>
		Public Sub New(intermediateResults As Data.ClassificationResult, message As String)
			' This uses the indeterminate base form, so Progress reads -1 and MaxProgress reads
			' 100 for these arguments.
			MyBase.New(message)
			_IntermediateResults = intermediateResults
		End Sub

		''' <summary>
		''' Returns the current intermediate results.
		''' </summary>
		''' <value>
		''' The intermediate results.
		''' </value>
		Public ReadOnly Property IntermediateResults() As Data.ClassificationResult
			Get
				' The same instance passed to the constructor is returned; the getter builds
				' nothing new.
				Return _IntermediateResults
			End Get
		End Property
	End Class
End Namespace
