' Recognises ZPlotW and Z60W data files and reads each one into a single impedance spectrum.
' GetData first buffers up to 30 lines to find the column header and the quoted name-value lines
' above it. It then rereads the whole stream so that rows after the header can be split on commas.
' Column positions come from the header, which is split on double spaces, and are applied to the
' comma-separated values. DC and AC voltage columns become averaged metadata, followed by the
' header values.
Imports quasaNia
Imports LanteTix_SDK
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Common.FileFormat

Namespace PremadePlugins.ImpedanceFileFormats
Public Class ZViewZ
    Inherits Plugins.LanteTixPlugin_FileFormat


    Public Overrides Function IdentifyFile(input As IO.Stream) As Boolean
        Try
            input.Seek(0, IO.SeekOrigin.Begin)
            Dim fl() As String
            Using sr = New IO.StreamReader(input)
                fl = GeneralTools.ReadFileLines(sr, 1)
            End Using
            If fl.Count < 1 Then Return False
            ' The first trimmed line must begin with a double quote followed by one of the two
            ' titles. Any read error means the file is not recognised.
            If Left(Trim(fl(0)), """ZPlotW Data File".Length) <> """ZPlotW Data File" AndAlso
               Left(Trim(fl(0)), """Z60W Data File".Length) <> """Z60W Data File" Then Return False
            Return True
        Catch : Return False
        End Try
    End Function

    Public Overrides Function GetData(input As IO.Stream) As FileFormat.FileFormatResult
        Dim fr As New FileFormat.FileFormatResult()

        input.Seek(0, IO.SeekOrigin.Begin)
        Using sr = New IO.StreamReader(input)
            Dim firstRows() As String = GeneralTools.ReadFileLines(sr, 30)

            '------------------------------------------------------------------------------------------
            ' locate header
            '
            Dim header As String = ""
            Dim headerRow As Int32 = -1
            Dim rc As Int32 = 0
            For Each t In firstRows
                If t.Contains("Freq(Hz)") OrElse t.Contains("Freq (Hz)") Then
                    header = t
                    headerRow = rc
                    Exit For
                End If
                rc += 1
            Next


            '------------------------------------------------------------------------------------------
            ' read metadata
            '
            Dim mdt As New List(Of Common.Metadata)
            ' Matches whole lines such as "Temp: 25.5" wrapped in double quotes: an alphanumeric
            ' name, a colon, and a number that may carry a sign, an exponent or a comma.
            Dim mdr As New Text.RegularExpressions.Regex("^""\s*([A-Za-z0-9]+)\s*:\s*([0-9\-+\.,Ee]+)\s*""$")
            ' Starts at index 1 because index 0 is the title line checked by IdentifyFile, and
            ' stops before the header row.
            For i As Integer = 1 To headerRow - 1
                Dim tmdm As Text.RegularExpressions.Match = mdr.Match(firstRows(i))
                If tmdm.Success AndAlso tmdm.Groups(1).Success AndAlso tmdm.Groups(2).Success Then
                    Dim nm As String = tmdm.Groups(1).Value.Trim()
                    Dim vl As Double = GeneralTools.StringToDouble(tmdm.Groups(2).Value)
                    ' Values that StringToDouble turns into NaN are dropped, and so are empty
                    ' names.
                    If Double.IsNaN(vl) = False AndAlso String.IsNullOrEmpty(nm) = False Then
                        mdt.Add(New Common.Metadata(nm, vl))
                    End If
                End If
            Next


            '------------------------------------------------------------------------------------------
            ' read data
            '
            GeneralTools.Seek(sr, 0, IO.SeekOrigin.Begin)
            ' CR LF or LF break lines here. headerRow, counted in firstRows, must point to the
            ' same line in allLines.
            Dim allLines() As String = Split(sr.ReadToEnd().Replace(vbCrLf, vbLf), vbLf)
            Dim variables As New Dictionary(Of String, Int32)
            ' Header fields are separated by runs of two spaces. Empty pieces and lone quote
            ' characters are discarded, so indices count only real field names; for example,
            ' 'Freq(Hz)  Ampl  Bias' maps to indices 0, 1 and 2.
            Dim fdNames() As String = Split(header, "  ")
            Dim fieldNames As New List(Of String)
            For i As Int32 = 0 To fdNames.Count - 1
                If Trim(fdNames(i)) <> "" AndAlso Trim(fdNames(i)) <> """" Then
                    fieldNames.Add(Trim(fdNames(i)))
                End If
            Next
            fdNames = fieldNames.ToArray()

            For i As Int32 = 0 To fdNames.Count - 1
                Dim tfn As String = Trim(fdNames(i))
                Select Case tfn
                    ' Names match case-sensitively here, unlike ZPlotZ. Only the first frequency
                    ' column is kept, while any other repeated name makes Add throw.
                    Case "Freq(Hz)", "Freq (Hz)" : If variables.ContainsKey("Frequency") = False Then variables.Add("Frequency", i)
                    Case "Bias" : variables.Add("DCVoltage", i)
                    Case "Ampl" : variables.Add("ACVoltage", i)
                    Case "Time(Sec)" : variables.Add("Time", i)
                    Case "Z'(a)" : variables.Add("ZReal", i)
                    Case "Z''(b)" : variables.Add("ZImag", i)
                End Select
            Next

            If variables.ContainsKey("Frequency") = False OrElse variables.ContainsKey("ZReal") = False OrElse variables.ContainsKey("ZImag") = False Then Return fr

            Dim nextf As New List(Of Double)
            Dim nextr As New List(Of Double)
            Dim nexti As New List(Of Double)
            Dim nextd As New List(Of Double)
            Dim nextac As New List(Of Double)

            Dim hasdc As Boolean = variables.ContainsKey("DCVoltage")
            Dim hasac As Boolean = variables.ContainsKey("ACVoltage")
            ' The highest mapped index plus one is the minimum number of comma fields a data row
            ' needs. Shorter rows, including blank ones, are skipped.
            Dim reqlen As Int32 = variables.Values.Max + 1

            For i As Int32 = headerRow + 1 To allLines.Count - 1
                Dim s() As String = Split(allLines(i), ",")
                If s.Count < reqlen Then Continue For
                ' Each accepted row appends to every active list together, so the DC and AC lists
                ' always match the frequency list in length.
                nextf.Add(GeneralTools.StringToDouble(s(variables("Frequency"))))
                nextr.Add(GeneralTools.StringToDouble(s(variables("ZReal"))))
                nexti.Add(GeneralTools.StringToDouble(s(variables("ZImag"))))
                If hasdc Then nextd.Add(GeneralTools.StringToDouble(s(variables("DCVoltage"))))
                If hasac Then nextac.Add(GeneralTools.StringToDouble(s(variables("ACVoltage"))))
            Next


            Dim mySpec As New ImpedanceSpectrum(nextf, nextr, nexti)
            If hasdc Then mySpec.Metadata.SetOrCreate("DCVoltage", nextd.Average)
            If hasac Then mySpec.Metadata.SetOrCreate("ACVoltage", nextac.Average)
            For Each m As Common.Metadata In mdt
                mySpec.Metadata.SetOrCreate(m.Name, m.Value)
            Next
            fr.Spectra.Add(mySpec)

        End Using


        Return fr
    End Function

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "Format of ZView .Z Files"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ZViewZ"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 8
        End Get
    End Property

End Class
End Namespace
