' Dialog that offers the given metadata strings as radio buttons, preceded by an option that
' declines all of them. SelectedMetadata reads and writes the checked button through its Tag, and
' maps the declining option to Nothing. A checkbox enables the D ratio and temperature inputs.
' Callers construct it with the metadata list, may preset the properties, and read them back after
' the dialog closes.
Namespace PremadePlugins.MultifitModels.Dialogs
Public Class SelectE0Source

	Sub New(ByVal Metadata As List(Of String))
		InitializeComponent()
		' This option is checked by default, and its Tag is a sentinel string that the
		' SelectedMetadata getter turns back into Nothing.
		flpSelection.Controls.Add(New RadioButton() With {.Text = "Don't get E0 from metadata.", .Checked = True, .Tag = "Don't..just..don't.", .AutoSize = True})
		For Each item As String In Metadata
			Dim rb As New RadioButton
			rb.Text = item
			rb.AutoSize = True
			rb.Checked = False
			' The raw metadata string in Tag is the key that both the getter and the setter of
			' SelectedMetadata compare against.
			rb.Tag = item
			flpSelection.Controls.Add(rb)
		Next
	End Sub

	Public Property SelectedMetadata As String
		Get
			' Radio buttons in one container exclude each other, so the first checked button found
			' is the selection.
			For Each rb In flpSelection.Controls
				If TypeOf rb Is RadioButton Then
					With CType(rb, RadioButton)
						If .Checked Then
							If .Tag.ToString = "Don't..just..don't." Then
								Return Nothing
							Else
								Return .Tag.ToString
							End If
						End If
					End With
				End If
			Next
			' Reached only when no radio button is checked.
			Return Nothing
		End Get
		Set(value As String)
			' The first button whose Tag equals the value gets checked, which unchecks its
			' siblings; a value that matches no Tag leaves the selection as it was.
			For Each rb In flpSelection.Controls
				If TypeOf rb Is RadioButton Then
					With CType(rb, RadioButton)
						If .Tag IsNot Nothing AndAlso .Tag.ToString = value Then
							.Checked = True
							Exit Property
						End If
					End With
				End If
			Next
		End Set
	End Property


	Public Property TreatAsE12 As Boolean
		Get
			Return cbTreatAsE12.Checked
		End Get
		Set(value As Boolean)
			cbTreatAsE12.Checked = value
		End Set
	End Property

	Public Property DRatio As Double
		Get
			Return numDRatio.Value
		End Get
		Set(value As Double)
			' NumericUpDown stores a Decimal and throws ArgumentOutOfRangeException when the value
			' lies outside its Minimum and Maximum.
			numDRatio.Value = value
		End Set
	End Property

	Public Property Temperature As Double
		Get
			Return numTemperature.Value
		End Get
		Set(value As Double)
			numTemperature.Value = value
		End Set
	End Property

	Private Sub cbTreatAsE12_CheckedChanged(sender As Object, e As EventArgs) Handles cbTreatAsE12.CheckedChanged
		' Runs on each change of the checkbox, so the two inputs and their labels are enabled only
		' while it is ticked; their values can still be read when disabled.
		numDRatio.Enabled = cbTreatAsE12.Checked
		Label2.Enabled = cbTreatAsE12.Checked
		numTemperature.Enabled = cbTreatAsE12.Checked
		Label1.Enabled = cbTreatAsE12.Checked
	End Sub
End Class
End Namespace
