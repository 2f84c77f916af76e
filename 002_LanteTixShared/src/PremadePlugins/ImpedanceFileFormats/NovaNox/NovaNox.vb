' Reads .NOX impedance files, preferring an external loader library and falling back to a built-in
' binary scanner. GetData asks NoxFromExternal for spectra. When that returns Nothing, it rewinds
' the stream, reads every byte and lets ReadNoxFile find each spectrum through marker byte
' patterns. The fallback's spectra are flattened into one raw-data set whose points carry their
' spectrum's list position. UsedLegacy and NovaFound describe the most recent GetData call.
Imports System.IO
Imports LanteTix_SDK.Common.FileFormat
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Plugins
Imports quasaNia.MergeSort

Namespace PremadePlugins.ImpedanceFileFormats.NovaNox
Public Class NovaNox
	Inherits LanteTixPlugin_FileFormat

	Public Const PluginName As String = "NovaNox"

	Private ExternalNox As NoxFromExternal

	Private _UsedLegacy As Boolean
	'Indicates, if reading was performed by using the pre/external dll (false) or by legacy functions (ie without using the original dll).
	Public ReadOnly Property UsedLegacy As Boolean
		Get
			Return _UsedLegacy
		End Get
	End Property

	Private _NovaFound As Boolean

	Public ReadOnly Property NovaFound As Boolean
		Get
			Return _NovaFound
		End Get
	End Property

	Public Overrides ReadOnly Property Description As String
		Get
			Return ".NOX Files created by Methrom NOVA"
		End Get
	End Property

	Public Overrides ReadOnly Property Name As String
		Get
			Return PluginName
		End Get
	End Property

	Public Overrides ReadOnly Property SortIndex As Integer
		Get
			Return -5
		End Get
	End Property

	Public Overrides Function GetData(input As Stream) As FileFormatResult
		' The loader wrapper is created once per plugin instance and reused by later calls.
		If ExternalNox Is Nothing Then ExternalNox = New NoxFromExternal()
		Dim external = ExternalNox.GetSpectra(input)
		' True when any assembly whose full name contains "EcoChemie100" is loaded in the current
		' application domain at this moment.
		_NovaFound = AppDomain.CurrentDomain.GetAssemblies().Where(Function(a) a.FullName.Contains("EcoChemie100")).Count > 0

		If external IsNot Nothing Then
			_UsedLegacy = False

			Return external
		End If

		_UsedLegacy = True

		Dim result As New FileFormatResult

		'Do old stuff here
		Using tempStreamReader = New BinaryReader(input)
			' Earlier reads may have moved the position, so the stream is rewound. This call and
			' input.Length need a seekable stream, and disposing the BinaryReader also closes
			' input.
			input.Seek(0, SeekOrigin.Begin)
			Dim collectionOfData As List(Of Double()()) = ReadNoxFile(tempStreamReader.ReadBytes(CInt(input.Length)))
			Dim tempEisRawData As New EISRawData
			For index = 0 To collectionOfData.Count - 1
				Dim tempSpectralData As Double()() = collectionOfData(index)
				For ValIndex = 0 To tempSpectralData(0).Length - 1
					Dim tempDatapoint As New EISDatapoint(tempSpectralData(0)(ValIndex), tempSpectralData(1)(ValIndex), tempSpectralData(2)(ValIndex))
					' Each point carries index, its spectrum's position in the list, and the raw
					' data is set below to split by those values.
					tempEisRawData.Datapoints.Add(New EISMetaDatapoint(tempDatapoint, New MetadataCollection, index))
				Next ValIndex
			Next index
			tempEisRawData.SplitMode = SplitMode.BySplitValues
			tempEisRawData.AutomaticSplitAfterSplitMode = True
			result.RawData.Add(tempEisRawData)
		End Using

		Return result

	End Function


	Public Overrides Function IdentifyFile(input As Stream) As Boolean
		Dim tempPattern = System.Text.Encoding.ASCII.GetBytes("EcoChemie.Shared.ProcedureDescription")
		Return CommonMethods.FindPattern(input, tempPattern)
	End Function

#Region "old implementation"
	Private Shared Function SearchFor(data As Byte(), pattern As Byte(), Start As Integer) As Integer
		' Searches from Start for the first full match. It returns -1 as soon as a candidate would
		' run past the end, because no later start could fit either.
		For index = Start To data.Count - 1
			Dim tempIndex = index
			Dim tempIsOk = True
			For patternIndex = 0 To pattern.Length - 1
				'if pattern is not detected at start position or All searches or beyond end of file return false. 
				If tempIndex > data.Count - 1 Then Return -1
				If pattern(patternIndex) <> data(tempIndex) Then
					tempIsOk = False
					Exit For
				End If
				tempIndex += 1
			Next patternIndex
			If tempIsOk Then Return index
		Next index
		Return -1
	End Function

	Private Shared Sub AdvanceToAfter0806(bytes As Byte(), ByRef FilePosition As Integer)
		While FilePosition < bytes.Length - 1 AndAlso Not (bytes(FilePosition) = 8 AndAlso bytes(FilePosition + 1) = 6)
			FilePosition += 1
		End While
		' Reached when no 08 06 pair was found, so FilePosition becomes bytes.Length and callers
		' see the end of the data. For a pair at positions 5 and 6, FilePosition ends at 7.
		If FilePosition = bytes.Length - 1 Then
			FilePosition += 1
			Return
		End If 'next position after 0806 reaches end of file.
		FilePosition += 2
	End Sub

	''' <summary>
	''' Each spectrum is found as a count, an index run of 1.0 up to that count, and then three
	''' blocks read as frequencies, Zim and Zre, each block placed after an 08 06 pair.
	''' </summary>
	Private Shared Function ReadNoxFile(bytes As Byte()) As List(Of Double()())
		Dim returnspectralData As New List(Of Double()())
		Dim FilePosition = 0
		Dim afterDoubleSequence As New List(Of Byte)
		' The marker is the BitConverter bytes of 1.0, 2.0 and 3.0, which are 24 bytes, so only
		' spectra with at least three points can be found.
		afterDoubleSequence.AddRange(BitConverter.GetBytes(1.0))
		afterDoubleSequence.AddRange(BitConverter.GetBytes(2.0))
		afterDoubleSequence.AddRange(BitConverter.GetBytes(3.0))
		Dim afterDoubleSequenceArray = afterDoubleSequence.ToArray
		Do
			FilePosition = SearchFor(bytes, afterDoubleSequenceArray, FilePosition)
			If FilePosition = -1 Then Exit Do
			' The point count is the Int32 in bytes FilePosition-5 to FilePosition-2, just before
			' the marker.
			Dim sequencecount = BitConverter.ToInt32(bytes, FilePosition - 5)
			If sequencecount = 0 Then
				FilePosition += 1 'advance to next 1.0-sequence and next try.
				If FilePosition >= bytes.Count Then Exit Do
				Continue Do
			End If
			' The index run must read exactly 1.0, 2.0 and so on up to the count, 8 bytes each. A
			' count of 4 checks 32 bytes. A mismatch skips the 24 marker bytes and searches again.
			For index As Integer = 1 To sequencecount
				If BitConverter.ToDouble(bytes, FilePosition) <> index Then
					FilePosition += afterDoubleSequenceArray.Count 'advance to next 1.0-sequence and next try.
					GoTo LabelLoopEnd
				Else
					FilePosition = FilePosition + 8 'advance to next double
				End If
				If FilePosition >= bytes.Count Then GoTo LabelExitDo
			Next
			AdvanceToAfter0806(bytes, FilePosition)
			If FilePosition >= bytes.Count Then Exit Do
			Dim Frequencys As New List(Of Double)
			For index As Integer = 1 To sequencecount
				Frequencys.Add(BitConverter.ToDouble(bytes, FilePosition))
				' Each value takes 8 bytes followed by 2 further bytes, giving a stride of 10.
				FilePosition = FilePosition + 10
				If FilePosition >= bytes.Count Then GoTo LabelExitDo
			Next
			AdvanceToAfter0806(bytes, FilePosition)
			If FilePosition >= bytes.Count Then Exit Do
			Dim Zim As New List(Of Double)
			For index As Integer = 1 To sequencecount
				Zim.Add(BitConverter.ToDouble(bytes, FilePosition))
				FilePosition = FilePosition + 10
				If FilePosition >= bytes.Count Then GoTo LabelExitDo
			Next
			AdvanceToAfter0806(bytes, FilePosition)
			If FilePosition >= bytes.Count Then Exit Do
			Dim Zre As New List(Of Double)
			For index As Integer = 1 To sequencecount
				Zre.Add(-1 * BitConverter.ToDouble(bytes, FilePosition))
				FilePosition = FilePosition + 10
				' Unlike the earlier blocks, the last Zre value may end exactly at the end of the
				' data and the spectrum is still kept.
				If FilePosition >= bytes.Count And index < sequencecount Then GoTo LabelExitDo
			Next

			' A spectrum is dropped if any frequency is above 1e100 or below 1e-100, which
			' includes zero and negative values.
			If Not Frequencys.Any(Function(f) f > 1.0E+100 OrElse f < 1.0E-100) Then
				Dim tempSpectrum As Double()() = {Frequencys.ToArray, Zim.ToArray, Zre.ToArray}
				modMergeSort.SortAofAofDoubleUp(tempSpectrum)
				returnspectralData.Add(tempSpectrum)
			End If
LabelLoopEnd:
		Loop Until FilePosition >= bytes.Count
LabelExitDo:
		'remove duplicated spectra. Only first kept.
		Dim RemoveList As New List(Of Integer)
		For index As Integer = 0 To returnspectralData.Count - 1
			If RemoveList.Contains(index) Then Continue For
			For checkIndex As Integer = 0 To returnspectralData.Count - 1
				If checkIndex = index OrElse RemoveList.Contains(checkIndex) Then Continue For
				Dim IsIdentical As Boolean = True 'assume identical, just change one point!
				If returnspectralData(checkIndex)(0).Count <> returnspectralData(index)(0).Count Then IsIdentical = False
				If IsIdentical AndAlso returnspectralData(checkIndex)(1).Count <> returnspectralData(index)(1).Count Then IsIdentical = False
				If IsIdentical AndAlso returnspectralData(checkIndex)(2).Count <> returnspectralData(index)(2).Count Then IsIdentical = False
				' Except is a set difference, so order and repeats are ignored: {1,1,2} against
				' {1,2,2} has equal lengths and no missing values, and counts as identical.
				If IsIdentical AndAlso returnspectralData(checkIndex)(0).Except(returnspectralData(index)(0)).Any Then IsIdentical = False
				If IsIdentical AndAlso returnspectralData(checkIndex)(1).Except(returnspectralData(index)(1)).Any Then IsIdentical = False
				If IsIdentical AndAlso returnspectralData(checkIndex)(2).Except(returnspectralData(index)(2)).Any Then IsIdentical = False
				' Only the compared spectrum is marked. Marked spectra are skipped on both sides
				' of later comparisons.
				If IsIdentical Then RemoveList.Add(checkIndex)
			Next checkIndex
		Next index

		RemoveList.Sort()
		' Removing from the highest index down keeps the remaining indices in RemoveList valid.
		For index As Integer = RemoveList.Count - 1 To 0 Step -1
			returnspectralData.RemoveAt(RemoveList(index))
		Next index

		Return returnspectralData
	End Function
#End Region
End Class
End Namespace
