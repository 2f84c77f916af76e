' Regenerates source code for a Chain model into TbCode whenever the model is set or the language,
' frequency name or parameter name changes. The selected combo entry picks a code factory, which
' receives the cleaned argument names, and a ChainExpressionGenerator turns the model into text.
' Until Initialize supplies a model, the box shows a placeholder message.
Imports quasaNia.EquivalentCircuitv2
Imports quasaNia.EquivalentCircuitv2.ExpressionGenerator

Namespace LanteTixUI.ExpressionGenerator
Public Class ExpressionGeneratorControl

	Private Enum Language
		CS
		VB
		Octave
	End Enum

	Private Class LanguageEntry
		Public Sub New(displayText As String, lang As Language)
			_Display = displayText
			_Language = lang
		End Sub

		Public ReadOnly Property Display As String

		Public ReadOnly Property Language As Language
	End Class

	Public Sub New()
		InitializeComponent()

		' The combo box shows each entry's Display text, while SelectedItem stays the
		' LanguageEntry that SelectedLanguage casts back.
		CbLanguage.DisplayMember = "Display"
		CbLanguage.Items.Add(New LanguageEntry("C#", Language.CS))
		CbLanguage.Items.Add(New LanguageEntry("VB.NET", Language.VB))
		CbLanguage.Items.Add(New LanguageEntry("Octave / Matlab", Language.Octave))
		CbLanguage.SelectedIndex = 0

		TbFrequencyName.Text = "f"
		TbParameterName.Text = "p"

		' Handlers are attached after the defaults are set, so those assignments do not run
		' UpdateCode.
		AddHandler CbLanguage.SelectedIndexChanged, AddressOf HandleChange
		AddHandler TbFrequencyName.TextChanged, AddressOf HandleChange
		AddHandler TbParameterName.TextChanged, AddressOf HandleChange
	End Sub

	Private ReadOnly Property SelectedLanguage As Language
		Get
			Return DirectCast(CbLanguage.SelectedItem, LanguageEntry).Language
		End Get
	End Property

	Private ReadOnly Property Arguments As ExpressionArguments
		Get
			' Underscores are stripped, so a name typed as "_" becomes empty and UpdateCode shows
			' a message instead of code.
			Dim frequency As String = TbFrequencyName.Text.Replace("_", String.Empty)
			Dim parameter As String = TbParameterName.Text.Replace("_", String.Empty)
			Return New ExpressionArguments(frequency, parameter)
		End Get
	End Property

	Private model As Chain

	Public Sub Initialize(model As Chain)
		Me.model = model
		UpdateCode()
	End Sub

	Private Sub UpdateCode()
		Dim generatedCode As String = String.Empty
		' The Finally block writes generatedCode on every path, including both Exit Sub branches;
		' if generation throws, the box is cleared while the exception still propagates.
		Try
			If model Is Nothing Then
				generatedCode = "No model defined"
				Exit Sub
			End If
			Dim args As ExpressionArguments = Arguments
			If String.IsNullOrEmpty(args.Frequency) OrElse String.IsNullOrEmpty(args.ParameterArray) Then
				generatedCode = "Define frequency and parameters name without using underscore characters."
				Exit Sub
			End If
			Dim factory As IExpressionCodeFactory
			Select Case SelectedLanguage
				Case Language.CS
					factory = New ExpressionFactoryCS()
				Case Language.VB
					factory = New ExpressionFactoryVB()
				Case Language.Octave
					factory = New ExpressionFactoryOctave()
				Case Else
					factory = New ExpressionFactoryCS()
			End Select
			factory.SetArgumentNames(args)
			Dim generator = New ChainExpressionGenerator(factory)
			generatedCode = generator.ChainToExpression(model)
		Finally
			TbCode.Text = generatedCode
		End Try
	End Sub

	Private Sub HandleChange(sender As Object, e As EventArgs)
		UpdateCode()
	End Sub
End Class
End Namespace
