' Fits one model across several impedance spectra at once. The kinetic and diffusion parameters
' k0, alpha, E0, DRed, DOx and T are shared, while each spectrum keeps its own R_el, CPE Q, CPE
' beta and sigma. PerformSetup stores the user's E0-source choice in instance fields that
' GetSharedParameters reads later, so setup must come first. GetIndividualParameters seeds each
' spectrum from an earlier circuit fit or from the data, FitFunction evaluates GetBV, and
' GetAdditionalEvaluations derives Phi_F, Rct and Cdl. Dialog choices and initialized DRed, DOx
' and T persist in user settings between runs.
Imports System.Configuration
Imports System.IO
Imports System.ServiceModel
Imports System.Xml.Serialization
Imports quasaNia.telnoVan
Imports quasaNia.telnoVan.ComplexNumbers
Imports Microsoft.Win32.SafeHandles
Imports LanteTix_Shared.PremadePlugins.MultifitModels.Dialogs
Imports LanteTix_SDK.Common

Namespace PremadePlugins.MultifitModels
Public Class ButlerVolmerMultifit
    Inherits LanteTix_SDK.Plugins.LanteTixPlugin_MultifitModel

    ''' <summary>
    ''' Default DRed used when no saved BVParameterSettings can be read; GetSharedParameters derives
    ''' the default DOx from it.
    ''' </summary>
    Private Const DredInitial = 0.00000000006
    Private Const DoxInitial = 0.00000000003
    Private Const cInitial = 5.12
    ''' <summary>
    ''' Default temperature in kelvin, used when no E0 source is chosen and no saved settings exist.
    ''' </summary>
    Private Const TInitial = 293.0

    ''' <summary>
    ''' Holds starting values that AfterInitialization writes to My.Settings.BVParameterSettings and
    ''' GetSharedParameters reads back. It stays public with settable properties because
    ''' XmlSerializer requires that.
    ''' </summary>
    Public Class BVParameterSettings
        Public Property DRed As Double
        Public Property DOx As Double
        Public Property Temperature As Double
    End Class

    ''' <summary>
    ''' These fields are set by PerformSetup from the dialog and read by GetSharedParameters. A
    ''' Nothing source means E0 starts at 0 and DOx and T come from saved or default values.
    ''' </summary>
    Private MetadataE0Source As String
    Private TreatAsE12 As Boolean
    Private DRatio As Double
    Private Temperature As Double
    Public Overrides ReadOnly Property Description As String
        Get
            Return "Fits an R-(RW)(P) circuit, where R_ct is calculated from the Butler-Volmer based Φ_f value." &
                    vbCrLf &
                    "If FreeVariable is defined, its value will be treated as E0 for parameter initialization." &
                    vbCrLf &
                    "If spectra are fitted individually with R-(RW)(P), the parameter values will be used as initial values." &
                    vbCrLf &
                    "Model is in beta status. For more information see DOI: 10.1021/acs.jpcc.7b09693"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ButlerVolmer"
        End Get
    End Property

    ''' <summary>
    ''' DCVoltage is read per spectrum in GetAdditionalEvaluations as the electrode potential E.
    ''' </summary>
    Public Overrides ReadOnly Property RequiredMetadata As List(Of String)
        Get
            Return New String() {"DCVoltage"}.ToList()
        End Get
    End Property

    Public Overrides ReadOnly Property TransferFunction As String
        Get
            Return "Impedance"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayName As String
        Get
            Return "Butler-Volmer based Φ_f Model"
        End Get
    End Property

    ''' <summary>
    ''' Electron count used only in the E1/2 correction in GetSharedParameters; the constant in
    ''' GetBV assumes one electron on its own.
    ''' </summary>
    Private n As Integer = 1

    ''' <summary>
    ''' Returns R_el in series with a parallel pair. One branch is a CPE with Q = Cdl and exponent
    ''' beta. The other is a charge-transfer resistance sigma/PhiF plus a Warburg term sigma/√ω·(1 −
    ''' i). PhiF is the Butler-Volmer rate term at overpotential eta = E − E0.
    ''' </summary>
    Private Shared Function GetBV(E As Double,
                       f As Double,
                       E0 As Double,
                       k0 As Double,
                       alpha As Double,
                       Rel As Double,
                       Cdl As Double,
                       beta As Double,
                       sigma As Double,
                       Dred As Double,
                       Dox As Double,
                       T As Double) As Complex

        Dim eta = E - E0
        'n = 1
        'F = 96485
        'R = 8.314
        Dim Fbar = 11605.123887418811 / T '11604.518121550082 has no significant influence


        Dim omega = 2 * Math.PI * f
        Dim sqrtomega = Math.Sqrt(omega)
        Dim I = Complex.ImaginaryOne
        ' CPE impedance 1/((iω)^beta·Cdl); with beta = 1 this is the ideal capacitor 1/(iωC).
        Dim ZcplCDL = 1 / (Complex.Pow(I * omega, beta) * Cdl)
        ' Example at eta = 0, alpha = 0.5, k0 = 2e−4, Dred = 6e−11 and Dox = 3e−11: 2e−4·(91287 +
        ' 129099) ≈ 44.1, so the charge-transfer resistance is sigma/44.1.
        Dim PhiF = k0 * Math.Exp(alpha * Fbar * eta) / (Math.Sqrt(2 * Dred)) +
            k0 * Math.Exp(-(1 - alpha) * Fbar * eta) / (Math.Sqrt(2 * Dox))
        Dim RctW = sigma / PhiF
        Dim Zw = sigma / PhiF + sigma / sqrtomega - I * sigma / sqrtomega
        Dim ZCTWCplx = 1 / (1 / Zw + 1 / ZcplCDL)

        Return Rel + ZCTWCplx
    End Function

    ''' <summary>
    ''' X carries E, the spectrum index and the frequency. p holds the six shared parameters first,
    ''' in GetSharedParameters order, then blocks of four individual ones. The 6 and 4 passed below
    ''' match those counts, and the third argument follows GetIndividualParameters order, so
    ''' reordering either list breaks this mapping.
    ''' </summary>
    Public Overrides Function FitFunction(X() As Double, p() As Double) As LanteTix_SDK.libMath.Complex
        Dim f As Double = X(2)
        Dim PreIndex As Integer = X(1)
        Dim E As Double = X(0)

        Dim k0 As Double = p(0)
        Dim alpha As Double = p(1)
        Dim E0 As Double = p(2)
        Dim Dred As Double = p(3)
        Dim Dox As Double = p(4)
        Dim T As Double = p(5)

        Dim Rel As Double = p(GetIndividualParameterIndex(6, 4, 0, PreIndex))
        Dim Cdl As Double = p(GetIndividualParameterIndex(6, 4, 1, PreIndex))
        Dim CPEbeta As Double = p(GetIndividualParameterIndex(6, 4, 2, PreIndex))
        Dim sigma As Double = p(GetIndividualParameterIndex(6, 4, 3, PreIndex))

        Dim Z = GetBV(f, E, E0, k0, alpha, Rel, Cdl, CPEbeta, sigma, Dred, Dox, T)

        ' Repacks the quasaNia complex result into the SDK complex return type.
        Return New LanteTix_SDK.libMath.Complex(Z.Real, Z.Imaginary)
    End Function

    Private Shared Function sigma(E As Double) As Double
        Dim k0 = cInitial
        Dim A As Double = 2436.002 / (65817.14144075 * k0 * Math.Sqrt(120 * 10 ^ -12)), B As Double = Math.Exp(39.607931356378195 * E)
        Return A * (1 + B) * (1 + B) / B
    End Function

    ''' <summary>
    ''' Every branch returns R_el, CPE Q, CPE beta and sigma in that order. If the spectrum's last
    ''' model is not R-(RW)(P), R-(P)(RW), R-(RW)(C) or R-(C)(RW), matched exactly or as an
    ''' underscore suffix, values are estimated from the data. Otherwise they are copied from that
    ''' fit's parameter positions.
    ''' </summary>
    Public Overrides Function GetIndividualParameters(Spectrum As ImpedanceSpectrum, AllSpectra As List(Of ImpedanceSpectrum)) As List(Of Fitparameter)
        Dim p As New List(Of Fitparameter)
        ' A null or empty model name also takes the estimation branch, so the ElseIf tests below
        ' only ever see non-empty names.
        If Not (Not String.IsNullOrEmpty(Spectrum.Analysis.Model) AndAlso
            (Spectrum.Analysis.Model.EndsWith("_R-(RW)(P)") OrElse Spectrum.Analysis.Model = "R-(RW)(P)" OrElse
            Spectrum.Analysis.Model.EndsWith("_R-(P)(RW)") OrElse Spectrum.Analysis.Model = "R-(P)(RW)" OrElse
            Spectrum.Analysis.Model.EndsWith("_R-(RW)(C)") OrElse Spectrum.Analysis.Model = "R-(RW)(C)" OrElse
            Spectrum.Analysis.Model.EndsWith("_R-(C)(RW)") OrElse Spectrum.Analysis.Model = "R-(C)(RW)")) Then

            ' R_el starts at the smallest real impedance; an empty Data sequence makes Min throw.
            Dim Rel = (From d In Spectrum.Data Select d.Impedance.Real).Min()
            Dim sigma As Double = 0
            Dim SigmaPoints As Integer = 3
            ' A Warburg element has Im Z = −sigma/√ω, so −Im Z·√ω estimates sigma, averaged over
            ' the first three points, which must exist. Example: Im Z = −10 Ω at ω = 100 gives
            ' 100.
            For i As Integer = 0 To SigmaPoints - 1
                Dim omega As Double = Spectrum.Data(i).Impedance.Frequency * 2 * Math.PI
                sigma += -Spectrum.Data(i).Impedance.Imaginary * Math.Sqrt(omega)
            Next

            sigma /= SigmaPoints
            Dim CPEQ As Double = 0.000001
            Dim CPEExp As Double = 1

            p.Add(New Fitparameter("R_el", False, Rel, 0, 0, 1.0E+15))
            p.Add(New Fitparameter("CPE Q", False, CPEQ, 0, 1.0E-15, 1.0E+15))
            p.Add(New Fitparameter("CPE beta", False, CPEExp, 0, 0, 1))
            p.Add(New Fitparameter("sigma", False, sigma, 0, 0, 1.0E+15))
        ElseIf Spectrum.Analysis.Model.EndsWith("_R-(RW)(P)") OrElse Spectrum.Analysis.Model = "R-(RW)(P)" Then
            Dim Rel = Spectrum.Analysis.Parameters(0).Value
            Dim sigma = Spectrum.Analysis.Parameters(2).Value
            Dim CPEQ = Spectrum.Analysis.Parameters(3).Value
            Dim CPEExp = Spectrum.Analysis.Parameters(4).Value
            p.Add(New Fitparameter("R_el", False, Rel, 0, 0, 1.0E+15))
            p.Add(New Fitparameter("CPE Q", False, CPEQ, 0, 1.0E-15, 1.0E+15))
            p.Add(New Fitparameter("CPE beta", False, CPEExp, 0, 0, 1))
            p.Add(New Fitparameter("sigma", False, sigma, 0, 0, 1.0E+15))
        ElseIf Spectrum.Analysis.Model.EndsWith("_R-(P)(RW)") OrElse Spectrum.Analysis.Model = "R-(P)(RW)" Then
            Dim Rel = Spectrum.Analysis.Parameters(0).Value
            Dim sigma = Spectrum.Analysis.Parameters(4).Value
            Dim CPEQ = Spectrum.Analysis.Parameters(1).Value
            Dim CPEExp = Spectrum.Analysis.Parameters(2).Value
            p.Add(New Fitparameter("R_el", False, Rel, 0, 0, 1.0E+15))
            p.Add(New Fitparameter("CPE Q", False, CPEQ, 0, 1.0E-15, 1.0E+15))
            p.Add(New Fitparameter("CPE beta", False, CPEExp, 0, 0, 1))
            p.Add(New Fitparameter("sigma", False, sigma, 0, 0, 1.0E+15))
        ElseIf Spectrum.Analysis.Model.EndsWith("_R-(RW)(C)") OrElse Spectrum.Analysis.Model = "R-(RW)(C)" Then
            Dim Rel = Spectrum.Analysis.Parameters(0).Value
            Dim sigma = Spectrum.Analysis.Parameters(2).Value
            Dim CPEQ = Spectrum.Analysis.Parameters(3).Value
            Dim CPEExp = 1.0#
            p.Add(New Fitparameter("R_el", False, Rel, 0, 0, 1.0E+15))
            p.Add(New Fitparameter("CPE Q", False, CPEQ, 0, 1.0E-15, 1.0E+15))
            p.Add(New Fitparameter("CPE beta", False, CPEExp, 0, 0, 1))
            p.Add(New Fitparameter("sigma", False, sigma, 0, 0, 1.0E+15))
        Else
            Dim Rel = Spectrum.Analysis.Parameters(0).Value
            Dim sigma = Spectrum.Analysis.Parameters(3).Value
            Dim CPEQ = Spectrum.Analysis.Parameters(1).Value
            Dim CPEExp = 1.0#
            p.Add(New Fitparameter("R_el", False, Rel, 0, 0, 1.0E+15))
            p.Add(New Fitparameter("CPE Q", False, CPEQ, 0, 1.0E-15, 1.0E+15))
            p.Add(New Fitparameter("CPE beta", False, CPEExp, 0, 0, 1))
            p.Add(New Fitparameter("sigma", False, sigma, 0, 0, 1.0E+15))
        End If

        Return p
    End Function

    ''' <summary>
    ''' Adds k0, alpha, E0, DRed, DOx and T in the order FitFunction, GetAdditionalEvaluations and
    ''' AfterInitialization index them.
    ''' </summary>
    Public Overrides Function GetSharedParameters(Spectra As List(Of ImpedanceSpectrum)) As List(Of Fitparameter)
        TestSettingsCorrupt()

        Dim p As New List(Of Fitparameter)

        p.Add(New Fitparameter("k0", False, 2 * 10 ^ -4, 0, Double.Epsilon, Double.MaxValue))
        p.Add(New Fitparameter("alpha", False, 0.5, 0, 0, 1))
        ' E0 starts as the mean of the chosen metadata field over the spectra that carry it. If no
        ' spectrum has it, counter stays 0 and 0/0 gives NaN.
        If MetadataE0Source IsNot Nothing Then
            Dim E0 As Double = 0
            Dim counter As Integer = 0
            For Each spec In Spectra
                If spec.Metadata.Contains(MetadataE0Source) Then
                    E0 += spec.Metadata.Value(MetadataE0Source)
                    counter += 1
                End If
            Next

            E0 /= counter

            ' Shifts a half-wave potential to E0 by RT/(nF)·ln√DRatio. Example: T = 293 and DRatio
            ' = 2 subtract 0.02525·0.3466 ≈ 0.00875 V; a DRatio below 1 raises E0 instead.
            If TreatAsE12 Then
                E0 -= 8.314 * Temperature / n / 96485 * Math.Log(Math.Sqrt(DRatio))
            End If

            p.Add(New Fitparameter("E0", True, E0, 0, -100000, 100000))
        Else
            p.Add(New Fitparameter("E0", False, 0, 0, -100000, 100000))
        End If

        Dim bvps As BVParameterSettings = Nothing
        ' Any read or deserialization failure leaves bvps as Nothing, so the defaults apply.
        Try
            Dim ES As New XmlSerializer(GetType(BVParameterSettings))

            If Not String.IsNullOrEmpty(My.Settings.BVParameterSettings) Then
                Using Reader = New StringReader(My.Settings.BVParameterSettings)
                    bvps = ES.Deserialize(Reader)
                End Using
            End If
        Catch ex As Exception
            bvps = Nothing
        End Try

        Dim Dred As Double
        Dim Dox As Double
        Dim T As Double

        ' With an E0 source, DOx is always DRed/DRatio and T comes from the dialog, overriding the
        ' saved values. Without one, the saved values are used, or else DOx = DRed/2 and 293 K.
        If bvps IsNot Nothing Then
            Dred = bvps.DRed
            Dox = If(MetadataE0Source Is Nothing, bvps.DOx, Dred / DRatio)
            T = If(MetadataE0Source Is Nothing, bvps.Temperature, Temperature)
        Else
            Dred = DredInitial
            Dox = If(MetadataE0Source Is Nothing, Dred / 2, Dred / DRatio)
            T = If(MetadataE0Source Is Nothing, TInitial, Temperature)
        End If
        p.Add(New Fitparameter("DRed", True, Dred, 0))
        p.Add(New Fitparameter("DOx", True, Dox, 0))
        p.Add(New Fitparameter("T", True, T, 0))

        Return p
    End Function

    ''' <summary>
    ''' Recomputes PhiF from the fitted shared values and the spectrum's DCVoltage, using
    ''' 96485/8.314 directly, then takes Rct = sigma/PhiF.
    ''' </summary>
    Public Overrides Function GetAdditionalEvaluations(Spectrum As ImpedanceSpectrum, AllSpectra As List(Of ImpedanceSpectrum), SharedParameters As List(Of Fitparameter), IndividualParameters As List(Of Fitparameter)) As Dictionary(Of String, Double)
        GetAdditionalEvaluations = New Dictionary(Of String, Double)

        Dim k0 As Double = SharedParameters(0).Value
        Dim alpha As Double = SharedParameters(1).Value
        Dim E0 As Double = SharedParameters(2).Value
        Dim Dred As Double = SharedParameters(3).Value
        Dim Dox As Double = SharedParameters(4).Value
        Dim T As Double = SharedParameters(5).Value
        Dim sigma As Double = IndividualParameters(3).Value
        Dim E As Double = Spectrum.Metadata.Value("DCVoltage")
        Dim PhiF = k0 * Math.Exp(alpha * 96485 / 8.314 / T * (E - E0)) / (Math.Sqrt(2 * Dred)) +
            k0 * Math.Exp(-(1 - alpha) * 96485 / 8.314 / T * (E - E0)) / (Math.Sqrt(2 * Dox))
        Dim Rct = sigma / PhiF
        Dim Q As Double = IndividualParameters(1).Value
        Dim beta As Double = IndividualParameters(2).Value
        ' Converts CPE Q to an effective capacitance (Q·Rct^(1−beta))^(1/beta), so beta = 1
        ' returns Q. Example: Q = 1e−5, beta = 0.9 and Rct = 100 give about 4.6e−6.
        Dim Cdl As Double = (Q / (Rct ^ (beta - 1))) ^ (1 / beta)

        GetAdditionalEvaluations.Add("Phi_F,BV", PhiF)
        GetAdditionalEvaluations.Add("Rct", Rct)
        GetAdditionalEvaluations.Add("Cdl", Cdl)

    End Function

    ''' <summary>
    ''' If the metadata fields cannot be fetched, MetadataE0Source is left as Nothing and the method
    ''' returns without showing the dialog. Cancel is never set here.
    ''' </summary>
    Public Overrides Sub PerformSetup(Spectra As IEnumerable(Of ImpedanceSpectrum), parent As Windows.Forms.IWin32Window, ByRef Cancel As Boolean)
        TestSettingsCorrupt()

        Dim i = LanteTix_SDK.LanteTixWCFLink.LanteTixWCFLinkProxy.GetDefaultProxy()
        Dim LMD As String() = Nothing
        Try
            i.Open()
            LMD = i.GetMetadataFields()
            i.Close()
        Catch ex As Exception
            ' Abort tears down a channel that failed to open without the extra exception a Close
            ' on a faulted channel would throw.
            i.Abort()
            AddLogMessage("Could not load metadata fields by WCF (couldn't open): " & ex.Message)
            MetadataE0Source = Nothing
            Exit Sub
        End Try

        If LMD Is Nothing Then
            MetadataE0Source = Nothing
            Exit Sub
        End If

        ' Offers only the fields present in at least one spectrum; the Exit For leaves only the
        ' inner loop.
        Dim ListMetadata = New List(Of String)
        For Each j In LMD
            Dim contains = False
            For Each spec In Spectra
                If spec.Metadata.Contains(j) Then contains = True : Exit For
            Next
            If contains Then ListMetadata.Add(j)
        Next

        Using Setu As New SelectE0Source(ListMetadata)
            Dim bvfs As New XmlSerializer(GetType(BVFormSettings))
            ' Preloads the dialog with the last accepted choices; a stored string that cannot be
            ' read is silently ignored.
            If Not String.IsNullOrEmpty(My.Settings.BVFormSettings) Then
                Try
                    Using Reader = New StringReader(My.Settings.BVFormSettings)
                        Dim SettingsToLoad As BVFormSettings = bvfs.Deserialize(Reader)
                        Setu.SelectedMetadata = SettingsToLoad.MetadataE0Source
                        Setu.TreatAsE12 = SettingsToLoad.TreatAsE12
                        Setu.Temperature = SettingsToLoad.Temperature
                        Setu.DRatio = SettingsToLoad.DRatio
                    End Using
                Catch ex As Exception
                End Try
            End If


            ' Cancelling clears MetadataE0Source, so GetSharedParameters falls back to starting E0
            ' at 0.
            If Setu.ShowDialog(parent) = Windows.Forms.DialogResult.OK Then

                MetadataE0Source = Setu.SelectedMetadata
                TreatAsE12 = Setu.TreatAsE12
                DRatio = Setu.DRatio
                Temperature = Setu.Temperature

                Try

                    Dim bvfs_IO As New BVFormSettings() With {
                        .DRatio = Setu.DRatio,
                        .Temperature = Setu.Temperature,
                        .TreatAsE12 = Setu.TreatAsE12,
                        .MetadataE0Source = Setu.SelectedMetadata
                    }

                    ' Save failures are swallowed, because the instance fields above are already
                    ' set for this run.
                    Using writer = New StringWriter()
                        bvfs.Serialize(writer, bvfs_IO)
                        My.Settings.BVFormSettings = writer.GetStringBuilder().ToString()
                        My.Settings.Save()
                    End Using
                Catch ex As Exception
                End Try
            Else
                MetadataE0Source = Nothing
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Stores the E0 dialog choices in My.Settings.BVFormSettings; it is public with settable
    ''' properties for XmlSerializer.
    ''' </summary>
    Public Class BVFormSettings
        Public Property MetadataE0Source As String
        Public Property TreatAsE12 As Boolean
        Public Property DRatio As Double
        Public Property Temperature As Double
    End Class

    ''' <summary>
    ''' Saves the initialized DRed, DOx and T (shared indices 3 to 5) so the next
    ''' GetSharedParameters starts from them; any save error is ignored.
    ''' </summary>
    Public Overrides Sub AfterInitialization(Spectra As IEnumerable(Of ImpedanceSpectrum), parent As Windows.Forms.IWin32Window, SharedParameters As List(Of Fitparameter), IndividualParameters As List(Of Tuple(Of ImpedanceSpectrum, List(Of Fitparameter))), ByRef Cancel As Boolean)
        TestSettingsCorrupt()

        Dim BVPS As New BVParameterSettings() With {
            .DRed = SharedParameters(3).Value,
            .DOx = SharedParameters(4).Value,
            .Temperature = SharedParameters(5).Value
        }

        Try
            Dim BVPSS = New XmlSerializer(GetType(BVParameterSettings))
            Using writer = New StringWriter()
                BVPSS.Serialize(writer, BVPS)
                My.Settings.BVParameterSettings = writer.GetStringBuilder().ToString()
                My.Settings.Save()
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opening the per-user configuration throws ConfigurationErrorsException when the file cannot
    ''' be parsed. The file named in the exception is then deleted and the settings are reloaded, so
    ''' later My.Settings access can work.
    ''' </summary>
    Private Sub TestSettingsCorrupt()
        Try
            ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoamingAndLocal)
        Catch ex As ConfigurationErrorsException
            Dim Filename = ex.Filename

            If File.Exists(Filename) Then File.Delete(Filename)
            My.Settings.Reload()

            MessageBox.Show("Corrupt configuration file encountered and deleted.")
        End Try

        ' Clearing and saving DoUpgrade right after Upgrade means the upgrade runs only once
        ' rather than on every call.
        If My.Settings.DoUpgrade Then
            My.Settings.Upgrade()
            My.Settings.DoUpgrade = False
            My.Settings.Save()
        End If
    End Sub
End Class
End Namespace
