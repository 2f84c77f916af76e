' Recognises and reads IRF files, which are ZIP archives that hold an SQLite database.
' IdentifyFile and GetData both extract the first .db entry to a temp file, open it, and delete
' the file afterwards. A file is identified when at least one table name matches RxTable.
' ReadDataBase turns each matching table into spectra, grouped by repeat id, with one spectrum per
' cell connection. DC voltage and current are summed per row and then averaged over the points.
Imports System.Data.SQLite
Imports System.IO
Imports System.IO.Compression
Imports System.Text.Encoding
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Common.FileFormat
Imports LanteTix_SDK.Plugins

Namespace PremadePlugins.ImpedanceFileFormats
''' <summary>
''' Detects and reads out Intello IRF files
''' </summary>
Public Class IntelloIRF
	Inherits LanteTixPlugin_FileFormat

	''' <summary>
	''' A table name must be Merged_Data_ or Measured_Data_ followed by a hyphenated GUID in
	''' lowercase hex. Uppercase hex digits do not match.
	''' </summary>
	Private Shared ReadOnly RxTable As New System.Text.RegularExpressions.Regex("^(Merged|Measured)_Data_[a-f0-9]{8}-[a-f0-9]{4}-[a-f0-9]{4}-[a-f0-9]{4}-[a-f0-9]{12}$", Text.RegularExpressions.RegexOptions.Compiled)

	Public Overrides ReadOnly Property Description As String
		Get
			Return "Reads Intello IRF files"
		End Get
	End Property

	Public Overrides ReadOnly Property Name As String
		Get
			Return "BRILATO_Intello_IRF"
		End Get
	End Property

	Public Overrides Function IdentifyFile(input As Stream) As Boolean
		' Seekable streams are first checked for the ZIP local-header signature "PK" 3 4 and
		' rewound, so that the archive reader starts at byte 0. Non-seekable streams skip this
		' check and go straight to extraction.
		If input.CanSeek Then
			Dim data = New Byte(0 To 16) {}
			input.Read(data, 0, data.Length)
			input.Seek(0, SeekOrigin.Begin)

			If data(0) <> &H50 OrElse data(1) <> &H4B OrElse data(2) <> &H3 OrElse data(3) <> &H4 Then Return False
		End If

		Try
			Dim tmpFile As String = GetTempFile()
			' The Using block sits inside this Try, so the connection is closed before Finally
			' deletes the temp file, even on the early returns.
			Try
				Using db = GetDatabaseFromStream(input, tmpFile)
					If db Is Nothing Then Return False
					Dim tbl = FindDataTableNames(db)
					If tbl.Count > 0 Then
						AddLogMessage($"Intello: Found data tables: {tbl.Count}")
						Return True
					End If

					AddLogMessage("Intello: Could not find data table")
				End Using
			Finally
				IO.File.Delete(tmpFile)
			End Try
		Catch ex As Exception
			AddLogMessage($"Intello: Failed to identify data: {ex}")
			Return False
		End Try

		Return False
	End Function

	Public Overrides Function GetData(input As Stream) As FileFormatResult
		Dim res As New FileFormatResult
		Try
			Dim tmpFile As String = GetTempFile()
			Try
				Using db = GetDatabaseFromStream(input, tmpFile)
					If db IsNot Nothing Then
						ReadDataBase(db, res)
					End If
				End Using
			Finally
				IO.File.Delete(tmpFile)
			End Try
		Catch ex As Exception
			AddLogMessage($"Intello: Failed to read data: {ex}")
			' Spectra from tables read before the failure remain in the returned result.
			Return res
		End Try

		Return res
	End Function

	Private Shared Function GetTempFile() As String
		' GetTempFileName creates an empty file. File.Create later overwrites it with the
		' extracted database.
		Return Path.GetTempFileName()
	End Function

	Private Shared Function GetDatabaseFromStream(input As Stream, tmpFile As String) As SQLiteConnection
		Dim isFound = False

		' Disposing a ZipArchive built this way also closes the input stream, so the caller's
		' stream cannot be reused afterwards.
		Using archive = New ZipArchive(input)
			For Each e In archive.Entries
				' Only the first entry with a ".db" extension is used. The comparison is
				' case-sensitive, so ".DB" is not matched.
				If Path.GetExtension(e.FullName) = ".db" Then
					Using dbStream = e.Open(), fileStream = File.Create(tmpFile)
						dbStream.CopyTo(fileStream)
					End Using
					isFound = True
					Exit For
				End If
			Next
		End Using

		' The caller owns the opened connection and must dispose it before the temp file can be
		' deleted.
		If Not isFound Then Return Nothing

		Dim csBuilder = New SQLiteConnectionStringBuilder With {
			.DataSource = tmpFile
		}

		Dim cs = csBuilder.ConnectionString
		Dim db = New SQLiteConnection(cs)
		db.Open()

		Return db
	End Function

	Private Shared Function FindDataTableNames(db As SQLiteConnection) As List(Of String)
		Dim res = New List(Of String)

		Using cmd = New SQLiteCommand(db)
			cmd.CommandText = "SELECT tbl_name FROM sqlite_master WHERE type='table';"

			Using r = cmd.ExecuteReader
				Do While r.Read
					Dim t = r.GetString(0)
					If RxTable.IsMatch(t) Then res.Add(t)
				Loop
			End Using
		End Using

		Return res
	End Function

	Private Shared Sub ReadDataBase(db As SQLiteConnection, res As FileFormatResult)
		Dim tbls = FindDataTableNames(db)

		For Each tbl In tbls
			Dim fields As New List(Of String)

			'Get all fields in the table
			Using cmd = New SQLiteCommand(db)
				cmd.CommandText = $"PRAGMA table_info('{tbl}');"

				Using r = cmd.ExecuteReader()
					Do While r.Read
						Dim n = r.GetString(1)
						fields.Add(n)
					Loop
				End Using
			End Using

			' Tables that lack any of the frequency, real or imaginary columns are skipped.
			If Not (fields.Contains("VerifiedAppliedFrequency") AndAlso fields.Contains("ImpedanceReal") AndAlso fields.Contains("ImpedanceImaginary")) Then Continue For
			Dim hasCS2 = fields.Contains("ImpedanceRealS2") AndAlso fields.Contains("ImpedanceImaginaryS2")
			Dim hasRepeat = fields.Contains("Repeat")
			Dim hasPotentialE = fields.Contains("PotentialE")
			Dim hasCurrentWE = fields.Contains("CurrentWE")

			Dim tmp = New Dictionary(Of Double, ImpedanceSpectrum)
			Dim tmpS2 = New Dictionary(Of Double, ImpedanceSpectrum)

			Using cmd = New SQLiteCommand(db)
				Dim repeatSelect = If(hasRepeat, ",Repeat", String.Empty)
				Dim potentialeSelect = If(hasPotentialE, ",PotentialE", String.Empty)
				Dim currentWESelect = If(hasCurrentWE, ",CurrentWE", String.Empty)
				Dim cs2Select = If(hasCS2, ",ImpedanceRealS2,ImpedanceImaginaryS2", String.Empty)
				' The first three columns are fixed at indices 0 to 2. Optional columns follow in
				' the order Repeat, PotentialE, CurrentWE, then the S2 pair, and each index moves
				' up by one only when an earlier optional column is present. For example, with
				' PotentialE and S2 but no Repeat or CurrentWE, PotentialE is 3, real S2 is 4 and
				' imaginary S2 is 5.
				Dim idxRep = 3
				Dim idxPotentiaE = idxRep + If(hasRepeat, 1, 0)
				Dim idxCurrentWE = idxPotentiaE + If(hasPotentialE, 1, 0)
				Dim idxReS2 = idxCurrentWE + If(hasCurrentWE, 1, 0)
				Dim idxImS2 = idxReS2 + If(hasCS2, 1, 0)
				cmd.CommandText = $"SELECT VerifiedAppliedFrequency,ImpedanceReal,ImpedanceImaginary{repeatSelect}{potentialeSelect}{currentWESelect}{cs2Select} FROM `{tbl}`;"

				Using reader = cmd.ExecuteReader
					Do While reader.Read
						Dim validRead = True
						For f = 0 To 2
							If reader.GetFieldAffinity(f) <> TypeAffinity.Double Then
								'Skip unwanted rows
								'E.g. old files where data for multiple runs where in one table and the repeat is identified by a -x infront of the freq
								validRead = False
								Exit For
							End If
						Next
						If Not validRead Then Continue Do

						Dim vaF = reader.GetDouble(0)
						Dim re = reader.GetDouble(1)
						' The stored imaginary part is negated, both here and for the S2 pair.
						Dim im = -reader.GetDouble(2)
						Dim isValid = True 'Each datapoint is assumed to be valid, this may not be the case but there are no clear indicators for this in the files 
						' Without a Repeat column, every row goes to the single key 0.
						Dim rep = 0.0 'Repeat id
						If hasRepeat Then
							rep = reader.GetDouble(idxRep)
						End If

						' The CS1 and CS2 spectra are always created together, so tmpS2(rep)
						' exists whenever tmp(rep) does. CellConnection is 1.0 for the first and
						' 2.0 for the second.
						If Not tmp.ContainsKey(rep) Then
							tmp.Add(rep, New ImpedanceSpectrum)
							tmp(rep).Metadata.Add("CellConnection", 1.0)
							tmpS2.Add(rep, New ImpedanceSpectrum)
							tmpS2(rep).Metadata.Add("CellConnection", 2.0)
						End If

						Dim s = tmp(rep)
						Dim s2 = tmpS2(rep)

						' The values are summed per row here and divided by the point count in
						' AverageMetadata.
						If hasPotentialE Then
							Dim dcVoltage As Double = reader.GetDouble(idxPotentiaE)
							AddMetadataValue(s.Metadata, "DCVoltage", dcVoltage)
							AddMetadataValue(s2.Metadata, "DCVoltage", dcVoltage)
						End If

						If hasCurrentWE Then
							Dim current As Double = reader.GetDouble(idxCurrentWE)
							AddMetadataValue(s.Metadata, "Current", current)
							AddMetadataValue(s2.Metadata, "Current", current)
						End If

						'CS2
						If hasCS2 Then
							Dim reS2 = reader.GetDouble(idxReS2)
							Dim imS2 = -reader.GetDouble(idxImS2)
							s2.Data.Add(New EISDatapoint(vaF, reS2, imS2, isValid))
						End If

						s.Data.Add(New EISDatapoint(vaF, re, im, isValid))
					Loop
				End Using
			End Using

			For Each rep In tmp.Keys
				Dim b = tmp(rep)
				Dim b2 = tmpS2(rep)
				' Example: PotentialE values 1.0, 1.2 and 1.4 over three points sum to 3.6 and
				' average to 1.2. A spectrum with no points, such as the S2 one when there are no
				' S2 columns, is not added.
				AverageMetadata(b)
				AverageMetadata(b2)
				If b.Data.Count > 0 Then res.Spectra.Add(tmp(rep))
				If b2.Data.Count > 0 Then res.Spectra.Add(b2)
			Next
		Next
	End Sub

	Private Shared Sub AddMetadataValue(collection As MetadataCollection, name As String, value As Double)
		Dim v As Double = 0.0
		' Adds to the running total if the name exists, and otherwise starts the total at this
		' value.
		If collection.TryGetValue(name, v) Then
			v += value
			collection.SetOrCreate(name, v)
		Else
			collection.SetOrCreate(name, value)
		End If
	End Sub

	Private Shared Sub AverageMetadata(spectrum As ImpedanceSpectrum)
		If spectrum.Data.Count = 0 Then Exit Sub

		For Each m In spectrum.Metadata
			If m.Name = "CellConnection" Then Continue For
			' Every metadata value except CellConnection is divided by the number of points.
			m.Value /= spectrum.Data.Count
		Next
	End Sub
End Class
End Namespace
