' Imports impedance spectra from MT-Lab .fra text files, which are read as INI files through
' IniFile2. IdentifyFile and GetData apply the same header test: there must be exactly one
' General_Settings section, and one of its key names must list the columns, separated by " - ",
' and mention Freq, ReZ and ImZ. GetData then turns each section whose name starts with "Data_"
' into one spectrum. It reads the semicolon-separated rows by the column positions found in that
' key and attaches the general settings as metadata. Any header check that fails makes GetData
' return an empty FileFormatResult.
Imports System.IO
Imports LanteTix_SDK.Plugins
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Common.FileFormat
Imports quasaNia.FileHandling.InifileHandling
Imports System.Globalization

Namespace PremadePlugins.ImpedanceFileFormats
    ''' <summary>
    ''' A simple plugin to import data from Biologic's MT-Lab software (*.fra).
    ''' </summary>
    Public Class BiologicMTLab
        Inherits LanteTixPlugin_FileFormat


        Public Overrides ReadOnly Property Description As String
            Get
                Return "Reads data from MT-Lab .fra files."
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "BiologicMTLab"
            End Get
        End Property

        ''' <summary>
        ''' Only the key name is tested here, and only by substring. GetData later needs exact
        ''' column names, so a file can pass identification and still yield no spectra.
        ''' </summary>
        Public Overrides Function IdentifyFile(input As Stream) As Boolean
            Dim ini As New IniFile2(input)
            Dim generalSettings = ini.GetSections("General_Settings")
            If generalSettings.Count <> 1 Then
                Return False
            Else
                Dim programSettings = generalSettings(0).GetValues("Program")
                If programSettings.Count <> 1 OrElse Not programSettings(0).StartsWith("MT-Lab V") Then
                    Return False
                Else
                    Dim hasRequiredEqueues = False
                    For Each k In generalSettings(0).Keys
                        Dim s = k.Key
                        If s.Contains("Freq") AndAlso s.Contains("ReZ") AndAlso s.Contains("ImZ") Then
                            hasRequiredEqueues = True
                            Exit For
                        End If
                    Next
                    Return hasRequiredEqueues
                End If
            End If
        End Function

        Public Overrides Function GetData(input As Stream) As FileFormatResult
            Dim ini As New IniFile2(input)
            Dim generalSettings = ini.GetSections("General_Settings")
            If generalSettings.Count <> 1 Then Return New FileFormatResult

            Dim genSetData = generalSettings(0)

            'Mandatory equeues: Freq, ReZ, ImZ (testing for minimal)

            Dim cEqueues As String = String.Empty
            ' The column header is the key itself, not its value. The first key that mentions all
            ' three names is the one used.
            For Each k In genSetData.Keys
                Dim s = k.Key
                If s.Contains("Freq") AndAlso s.Contains("ReZ") AndAlso s.Contains("ImZ") Then
                    cEqueues = k.Key
                    Exit For
                End If
            Next

            If String.IsNullOrEmpty(cEqueues) Then
                Return New FileFormatResult
            End If

            'Find Metadata in generalsettings
            Dim vAC As Double, vDC As Double, A_cm2 As Double, d_µm As Double
            ' Each flag records whether the setting was found and parsed. Its value becomes
            ' metadata only when the flag is set.
            Dim hasvAC = genSetData.TryGetDouble("SignalAmplitudeAC", Globalization.CultureInfo.InvariantCulture, vAC)
            Dim hasvDC = genSetData.TryGetDouble("SignalAmplitudeDC", Globalization.CultureInfo.InvariantCulture, vDC)
            Dim hasArea = genSetData.TryGetDouble("Cell_Area", Globalization.CultureInfo.InvariantCulture, A_cm2) 'µm2
            Dim hasThickness = genSetData.TryGetDouble("Cell_Spacing", Globalization.CultureInfo.InvariantCulture, d_µm) 'µm

            ' Rescales the raw settings. For example, a Cell_Area of 2500000 becomes 2.5 and a
            ' Cell_Spacing of 250 becomes 0.25.
            A_cm2 /= 1000 ^ 2
            d_µm /= 1000

            ' For the key "Freq - ReZ - ImZ - Temp" the positions are 0, 1, 2 and 3. Names must
            ' match exactly, so if a required name is absent its position is -1 and parsing stops.
            Dim EQspl = cEqueues.Split({" - "}, StringSplitOptions.None)

            Dim fIndex = Array.IndexOf(EQspl, "Freq")
            Dim reZIndex = Array.IndexOf(EQspl, "ReZ")
            Dim imZIndex = Array.IndexOf(EQspl, "ImZ")
            If fIndex < 0 OrElse reZIndex < 0 OrElse imZIndex < 0 Then Return New FileFormatResult
            Dim tempIndex = Array.IndexOf(EQspl, "Temp")
            Dim hasTempIndex = tempIndex > -1

            'Populate datapoints
            Dim res As New FileFormatResult

            For Each cblock In ini.Sections
                If cblock.Name.StartsWith("Data_") Then
                    Dim sp As New ImpedanceSpectrum
                    Dim temps As New List(Of Double)

                    For Each l In cblock.Keys
                        ' With those positions, the row "1000;12.5;-3.1;25" gives f = 1000, ReZ =
                        ' 12.5, ImZ = -3.1 and T = 25. A row is skipped if it is too short or if
                        ' any of the three required fields fails invariant-culture parsing. A bad
                        ' temperature only drops that temperature, not the row.
                        Dim splitted = l.Value.Split(";"c)
                        Dim elements = splitted.Length
                        Dim f As Double, reZ As Double, imZ As Double
                        If fIndex < elements AndAlso reZIndex < elements AndAlso imZIndex < elements AndAlso Double.TryParse(splitted(fIndex), NumberStyles.Float, CultureInfo.InvariantCulture, f) AndAlso Double.TryParse(splitted(reZIndex), NumberStyles.Float, CultureInfo.InvariantCulture, reZ) AndAlso Double.TryParse(splitted(imZIndex), NumberStyles.Float, CultureInfo.InvariantCulture, imZ) Then
                            Dim T As Double
                            If hasTempIndex AndAlso tempIndex < elements AndAlso Double.TryParse(splitted(tempIndex), NumberStyles.Float, CultureInfo.InvariantCulture, T) Then
                                temps.Add(T)
                            End If
                            sp.Data.Add(New EISDatapoint(f, reZ, imZ))
                        End If
                    Next

                    ' A section with no valid row produces no spectrum.
                    If sp.Data.Count > 0 Then
                        'Add Metadata to the spectrum

                        Dim avgT = If(hasTempIndex AndAlso temps.Count > 0, temps.Average, 0.0)

                        ' Temperature is the mean over the rows whose temperature parsed, so it
                        ' can cover fewer rows than the spectrum. If there is a Temp column but no
                        ' value parsed, the temperature is stored as 0.
                        AddMetadata(sp, avgT, hasTempIndex, "Temperature")
                        AddMetadata(sp, vAC, hasvAC, "ACVoltage")
                        AddMetadata(sp, vDC, hasvDC, "DCVoltage")
                        AddMetadata(sp, A_cm2, hasArea, "Area")
                        AddMetadata(sp, d_µm, hasThickness, "Thickness")

                        'Add the spectrum to the list of spectra
                        res.Spectra.Add(sp)
                    End If
                End If
            Next

            Return res
        End Function

        Private Shared Sub AddMetadata(spectrum As ImpedanceSpectrum, value As Double, hasValue As Boolean, name As String)
            If hasValue Then spectrum.Metadata.Add(New Metadata(name, value))
        End Sub

    End Class
End Namespace
