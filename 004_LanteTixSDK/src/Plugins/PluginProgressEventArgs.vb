Namespace Plugins
	''' <summary>
	''' Progress event of a plug in
	''' </summary>
	Public Class PluginProgressEventArgs
		Inherits EventArgs

		''' <summary>
		''' These fields are assigned only in the constructors, so an instance does not change after
		''' it is raised.
		''' </summary>
		Private _Progress As Integer
		Private _MaxProgress As Integer
		Private _IsIndeterminate As Boolean
		Private _StatusMessage As String

		''' <summary>
		''' Creates a new instance of the event arguments
		''' </summary>
		''' <param name="progress">Progress in percent</param>
		''' <param name="maxProgress">Maximal progress (needs to be bigger or equal to <seealso cref="progress"/></param>
		''' <param name="message">Message</param>
		Public Sub New(progress As Integer, maxProgress As Integer, message As String)
			Me._Progress = progress
			Me._MaxProgress = maxProgress
			Me._StatusMessage = message
			' A determinate report; Progress and MaxProgress are stored exactly as given, with no
			' clamping.
			Me._IsIndeterminate = False
		End Sub

		''' <summary>
		''' Creates a new instance of the event arguments
		''' </summary>
		''' <param name="message">Message</param>
		Public Sub New(message As String)
			' -1 marks unknown progress. Consumers should check IsIndeterminate before using
			' Progress as a value.
			Me._Progress = -1
			' Setting 100 keeps MaxProgress a usable positive range even though Progress is -1.
			Me._MaxProgress = 100
			Me._StatusMessage = message
			Me._IsIndeterminate = True
		End Sub

		''' <summary>
		''' Returns the progress in percent relative to <seealso cref="MaxProgress"/>.
		''' </summary>
		''' <value>
		''' The progress in percent.
		''' </value>
		Public ReadOnly Property Progress() As Integer
			Get
				' This can be -1 when IsIndeterminate is True.
				Return _Progress
			End Get
		End Property

		''' <summary>
		''' Returns the maximum progress.
		''' </summary>
		''' <value>
		''' The maximum progress.
		''' </value>
		Public ReadOnly Property MaxProgress() As Integer
			Get
				Return _MaxProgress
			End Get
		End Property

		''' <summary>
		''' Returns whether the state is indeterminate, i.e. the progress is not known(
		''' </summary>
		''' <value>
		''' The indeterminate.
		''' </value>
		Public ReadOnly Property IsIndeterminate() As Boolean
			Get
				Return _IsIndeterminate
			End Get
		End Property

		''' <summary>
		''' Returns the status message.
		''' </summary>
		''' <value>
		''' The status message.
		''' </value>
		Public ReadOnly Property StatusMessage() As String
			Get
				Return _StatusMessage
			End Get
		End Property
	End Class
End Namespace
