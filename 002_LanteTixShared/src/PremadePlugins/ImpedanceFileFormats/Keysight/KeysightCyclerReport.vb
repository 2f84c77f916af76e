' Recognises MATLAB MAT files from a cycler and builds one impedance spectrum from the variables
' var_Zfr, var_Zre and var_Zim. Each variable must be a matrix with two columns. The first column
' holds a row key and the second holds the value. IdentifyFile checks the text header and that all
' three variables are present. GetData joins the three variables on the row key and keeps only
' points that have all three values.
Imports MatFileHandler
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Common.FileFormat
Imports LanteTix_SDK.Plugins

Namespace PremadePlugins.ImpedanceFileFormats.Keysight

''' <summary>
''' Used to detect and read Keysight Cycler output in .mat format
''' </summary>
Public Class KeysightCyclerReport
	Inherits LanteTixPlugin_FileFormat

	Private Const FreqName As String = "var_Zfr"
	Private Const ReName As String = "var_Zre"
	Private Const ImName As String = "var_Zim"

	''' <summary>
	''' Collects the values for one row key as each variable is read in turn.
	''' </summary>
	Private Class Datapoint
		Public Property Freq As Double?
		Public Property Real As Double?
		Public Property Imag As Double?

		Public ReadOnly Property IsComplete As Boolean
			Get
				Return Freq.HasValue AndAlso Real.HasValue AndAlso Imag.HasValue
			End Get
		End Property
	End Class

	Public Overrides ReadOnly Property Description As String
		Get
			Return "Reads Keysight Cycler files in .mat format"
		End Get
	End Property

	Public Overrides ReadOnly Property Name As String
		Get
			Return "KeysightMatReport"
		End Get
	End Property

	Public Overrides Function IdentifyFile(input As IO.Stream) As Boolean
		'Quick identify by finding the "MATLAB ... MAT-file" Header
		If input.CanSeek Then
			Dim w As New Text.RegularExpressions.Regex("MATLAB \d+\.\d+ MAT-file")
			' Nineteen bytes hold a header such as "MATLAB 5.0 MAT-file" exactly. Non-seekable
			' streams skip this check.
			Dim buffer(18) As Byte
			Dim readCount = input.Read(buffer, 0, buffer.Length)
			input.Seek(0, IO.SeekOrigin.Begin)
			If readCount < buffer.Length Then Return False 'File is to small
			Dim encoded = Text.Encoding.ASCII.GetString(buffer, 0, readCount)
			If Not w.IsMatch(encoded) Then Return False
		End If

		'Try reading the Matrix to see if we find required data
		Try
			Dim matfile = New MatFileReader(input).Read()
			Dim requiredNames = {FreqName, ReName, ImName}
			For Each rname In requiredNames
				Dim isPresent = False

				For Each v In matfile.Variables
					If v.Name = rname AndAlso IsVariableOk(v) Then
						isPresent = True
						Exit For
					End If
				Next

				' Identification fails as soon as one required variable is missing or has the
				' wrong shape.
				If Not isPresent Then Return False
			Next

			Return True
		Catch ex As Exception
			Return False
		End Try
	End Function

	Public Overrides Function GetData(input As IO.Stream) As FileFormatResult
		Dim res As New FileFormatResult
		Try
			Dim matFile = New MatFileReader(input).Read
			Dim requiredNames = {FreqName, ReName, ImName}

			Dim dataDict As New Dictionary(Of Double, Datapoint)

			'Try to find the 3 variables with the main spectrum
			For Each i As IVariable In matFile.Variables
				If requiredNames.Contains(i.Name) Then
					If Not IsVariableOk(i) Then
						AddLogMessage("Required Matlab variable does not have a suitable value")
						Return res
					End If

					' The values are in column-major order, so the keys fill 0 to N-1 and the
					' values fill N to 2N-1. For a 3 by 2 matrix, row 1 has key data(1) and value
					' data(4).
					Dim data = i.Value.ConvertToDoubleArray
					Dim itemCount = i.Value.Dimensions(0)
					For c = 0 To i.Value.Dimensions(0) - 1
						Dim datakey = data(c)
						Dim value = data(c + itemCount)

						' A repeated key within one variable overwrites the earlier value.
						If Not dataDict.ContainsKey(datakey) Then dataDict.Add(datakey, New Datapoint)

						Select Case i.Name
							Case FreqName : dataDict(datakey).Freq = value
							Case ReName : dataDict(datakey).Real = value
							Case ImName : dataDict(datakey).Imag = value
							Case Else
								Return res
						End Select
					Next
				End If
			Next

			Dim spec As New ImpedanceSpectrum
			For Each i In dataDict.Keys
				Dim dp = dataDict(i)
				' A key found in only one or two variables is dropped.
				If dp.IsComplete Then
					spec.Data.Add(New EISDatapoint(dp.Freq.Value, dp.Real.Value, dp.Imag.Value, True))
				End If
			Next

			If spec.Data.Count = 0 Then Return res

			res.Spectra.Add(spec)
			Return res
		Catch ex As Exception
			AddLogMessage($"Failed to read data: {ex.Message}")
			Return res
		End Try
	End Function

	Private Shared Function IsVariableOk(variable As IVariable) As Boolean
		' The variable must have exactly two dimensions, and the second must be 2.
		Return variable IsNot Nothing AndAlso variable.Value IsNot Nothing AndAlso variable.Value.Dimensions IsNot Nothing AndAlso variable.Value.Dimensions.Length = 2 AndAlso variable.Value.Dimensions(1) = 2
	End Function
End Class
End Namespace
