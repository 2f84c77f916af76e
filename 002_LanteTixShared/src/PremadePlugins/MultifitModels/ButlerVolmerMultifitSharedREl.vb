' Fits a set of impedance spectra, taken at different DC voltages, with one R-(RW)(CPE) model
' whose kinetic term follows a Butler-Volmer expression. The shared parameters are k0, alpha, E0,
' R_el, DRed, DOx and T, while each spectrum keeps its own CPE Q, CPE beta and sigma. PerformSetup
' runs first and stores the chosen E0 metadata source, the E1/2 flag, the diffusion ratio and the
' temperature in instance fields, which GetSharedParameters then reads to build starting values.
' FitFunction maps each point's frequency, spectrum index and DC voltage, together with the flat
' parameter array, onto GetBV, and GetAdditionalEvaluations derives Phi_F, Rct and Cdl after the
' fit. Dialog choices and the DRed, DOx and T values are kept as XML strings in user settings, and
' AfterInitialization writes the latter so the next run can start from them. A second class,
' Phi_BV, fits the same Butler-Volmer expression against DC voltage as a result evaluator.
Imports System.Configuration
Imports System.IO
Imports System.Xml.Serialization
Imports quasaNia.telnoVan
Imports LanteTix_Shared.PremadePlugins.MultifitModels.Dialogs
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.libMath
Imports LanteTix_SDK.Plugins
Imports LanteTix_SDK.LanteTixWCFLink

Namespace PremadePlugins.MultifitModels

    ''' <summary>
    ''' Shared parameters are ordered k0, alpha, E0, R_el, DRed, DOx, T (indices 0 to 6) and
    ''' individual ones CPE Q, CPE beta, sigma (0 to 2). FitFunction, GetAdditionalEvaluations and
    ''' AfterInitialization index by these positions, so reordering the Add calls means changing all
    ''' of them.
    ''' </summary>
    Public Class ButlerVolmerMultifitSharedREl
        Inherits LanteTixPlugin_MultifitModel

        ''' <summary>
        ''' Serialized with XmlSerializer into My.Settings.BVParameterSettings by
        ''' AfterInitialization and read back by GetSharedParameters, which needs public read/write
        ''' properties and the implicit parameterless constructor.
        ''' </summary>
        Public Class BVParameterSettings
            Public Property DRed As Double
            Public Property DOx As Double
            Public Property Temperature As Double
        End Class

        ''' <summary>
        ''' Holds the SelectE0Source dialog state between runs; PerformSetup restores the dialog
        ''' from it and writes it back after OK.
        ''' </summary>
        Public Class BVFormSettings
            Public Property MetadataE0Source As String
            Public Property TreatAsE12 As Boolean
            Public Property DRatio As Double
            Public Property Temperature As Double
        End Class

        Private Const DredInitial As Double = 6.0E-11
        Private Const DoxInitial As Double = 3.0E-11
        Private Const cInitial As Double = 5.12
        Private Const TInitial As Double = 293.0#                         'K

        ''' <summary>
        ''' Nothing means no metadata field supplies E0; E0 then starts at 0, and DOx and T come
        ''' from saved settings or the constants instead of DRatio and Temperature.
        ''' </summary>
        Private MetadataE0Source As String
        Private TreatAsE12 As Boolean

        Private DRatio As Double
        Private Temperature As Double

        ''' <summary>
        ''' Electron count, read only by the E1/2 correction in GetSharedParameters.
        ''' </summary>
        Private n As Integer = 1

        Public Overrides ReadOnly Property Description As String
            Get
                Return "Fits an R-(RW)(P) circuit, where R_ct is calculated from the Butler-Volmer based Φ_f value." & Environment.NewLine &
                    "If FreeVariable is defined, its value will be treated as E0 for parameter initialization." & Environment.NewLine &
                    "If spectra are fitted individually with R-(RW)(P), the parameter values will be used as initial values." & Environment.NewLine &
                    "This model contains the electrolyte resistance as a shared parameter." & Environment.NewLine &
                    "Model is in beta status. For more information see DOI: 10.1021/acs.jpcc.7b09693"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "ButlerVolmerSharedREl"
            End Get
        End Property

        ''' <summary>
        ''' GetAdditionalEvaluations indexes Spectrum.Metadata("DCVoltage") directly, so every
        ''' spectrum needs this field.
        ''' </summary>
        Public Overrides ReadOnly Property RequiredMetadata As List(Of String)
            Get
                Return {"DCVoltage"}.ToList
            End Get
        End Property

        Public Overrides ReadOnly Property TransferFunction As String
            Get
                Return "Impedance"
            End Get
        End Property

        Public Overrides ReadOnly Property DisplayName As String
            Get
                Return "Butler-Volmer based Φ_f Model, Shared R_El"
            End Get
        End Property

        Private Shared Function GetBV(E As Double, f As Double, E0 As Double, k0 As Double, alpha As Double, Rel As Double, Cdl As Double,
                                      beta As Double, sigma As Double, Dred As Double, Dox As Double, T As Double) As ComplexNumbers.Complex
            'Numerical friendly parts
            Dim eta As Double = E - E0
            Dim battherm As Double = 11605.123887418811 / T
            Dim omega As Double = 2 * Math.PI * f
            Dim sqrtOmega As Double = Math.Sqrt(omega)

            Dim j As ComplexNumbers.Complex = ComplexNumbers.Complex.ImaginaryOne

            'Cdl branch
            Dim exCdl As ComplexNumbers.Complex = ComplexNumbers.Complex.Pow(j * omega, beta)
            ' CPE impedance 1 / (Q (jω)^β); with beta = 1 it reduces to an ideal capacitor, 1 /
            ' (jωQ).
            Dim Zdl As ComplexNumbers.Complex = 1 / (exCdl * Cdl)

            'Warburg branch
            'Kinetic/Diffusive denominator
            Dim kandDfactor As Double = (k0 * Math.Exp(alpha * battherm * eta) / Math.Sqrt(2 * Dred)) +
                                        (k0 * Math.Exp(-(1 - alpha) * battherm * eta) / Math.Sqrt(2 * Dox))

            Dim WInf As Double = sigma / kandDfactor
            ' The Faradaic branch is sigma / kandDfactor as a real charge-transfer part plus a
            ' Warburg term sigma/√ω − j·sigma/√ω. kandDfactor sums the two rate terms
            ' k0·exp(±…·eta)/√(2D); at eta = 0 both exponentials are 1, giving k0(1/√(2Dred) +
            ' 1/√(2Dox)).
            Dim WF As ComplexNumbers.Complex = sigma / kandDfactor + sigma / sqrtOmega - j * sigma / sqrtOmega
            ' Rel in series with the Faradaic branch and the CPE in parallel, combined by adding
            ' their admittances.
            Return Rel + 1 / ((1 / (WF)) + (1 / Zdl))
        End Function

        ''' <summary>
        ''' X holds the frequency at 0, the spectrum index at 1 and the DC voltage at 2. The DC
        ''' voltage becomes E in GetBV, so eta is that voltage minus the shared E0.
        ''' </summary>
        Public Overrides Function FitFunction(X() As Double, p() As Double) As Complex
            'Subsitute with E0 wherever applicable
            Dim Eeq As Double = X(2)
            Dim SharedParameterIndex As Integer = CInt(X(1))
            Dim f As Double = X(0)

            Dim k0 As Double = p(0)
            Dim alpha As Double = p(1)
            Dim E0 As Double = p(2)
            Dim Rel As Double = p(3)
            Dim Dred As Double = p(4)
            Dim Dox As Double = p(5)
            Dim T As Double = p(6)

            ' The arguments 7 and 3 match the number of parameters added by GetSharedParameters
            ' and GetIndividualParameters; the third argument selects CPE Q, CPE beta or sigma for
            ' the spectrum given in X(1).
            Dim Cdl As Double = p(GetIndividualParameterIndex(7, 3, 0, SharedParameterIndex))
            Dim beta As Double = p(GetIndividualParameterIndex(7, 3, 1, SharedParameterIndex))
            Dim sigma As Double = p(GetIndividualParameterIndex(7, 3, 2, SharedParameterIndex))

            Dim ret As ComplexNumbers.Complex = GetBV(Eeq, f, E0, k0, alpha, Rel, Cdl, beta, sigma, Dred, Dox, T)
            ' Converts the library complex type into the SDK Complex the base class expects.
            Return New Complex(ret.Real, ret.Imaginary)
        End Function

        Private Shared Function sigma(ByVal E As Double) As Double
            Dim C_O2 As Double = cInitial 'cheap estimate for now
            Dim A1 As Double = 2436.002 / (65817.14144075 * C_O2 * Math.Sqrt(1.2E-10))
            Dim EXE As Double = Math.Exp(39.60793135637819466695009106734 * E)
            Return A1 * (1.0# + EXE) * (1 + EXE) / EXE
        End Function

        ''' <summary>
        ''' Starting values come from a previous single-spectrum fit when the spectrum's model is
        ''' one of four R-(RW) circuits, named exactly or ending in an underscore plus that name;
        ''' otherwise they are estimated from the data.
        ''' </summary>
        Public Overrides Function GetIndividualParameters(Spectrum As ImpedanceSpectrum, AllSpectra As List(Of ImpedanceSpectrum)) As List(Of Fitparameter)
            Dim vals As New List(Of Fitparameter)

            'Set up Cdl, beta and sigma for model
            Dim Cdl, beta, sigma As Double
            ' The double negation means this branch runs when the model is empty or is none of the
            ' listed circuits. Sigma is estimated as the mean of −Z''·√ω over the first three data
            ' points, matching a pure Warburg element where −Z'' = σ/√ω. For example, Z'' = −10 at
            ' 1 Hz gives ω ≈ 6.283 and a contribution of about 25.07. At least three points are
            ' required, or the indexing fails.
            If Not (Not String.IsNullOrEmpty(Spectrum.Analysis.Model) AndAlso
                (Spectrum.Analysis.Model.EndsWith("_R-(RW)(P)") OrElse Spectrum.Analysis.Model = "R-(RW)(P)" OrElse
                 Spectrum.Analysis.Model.EndsWith("_R-(P)(RW)") OrElse Spectrum.Analysis.Model = "R-(P)(RW)" OrElse
                 Spectrum.Analysis.Model.EndsWith("_R-(RW)(C)") OrElse Spectrum.Analysis.Model = "R-(RW)(C)" OrElse
                 Spectrum.Analysis.Model.EndsWith("_R-(C)(RW)") OrElse Spectrum.Analysis.Model = "R-(C)(RW)")) Then

                Dim minZ = Spectrum.Data.Select(Function(d) d.Impedance.Real).Min

                Dim sqrtSum As Double = 0

                Dim count As Integer = 3
                Dim freqTmp As Double

                For i As Integer = 0 To count - 1
                    freqTmp = Spectrum.Data(i).Impedance.Frequency * 2 * Math.PI
                    sqrtSum += -Spectrum.Data(i).Impedance.Imaginary * Math.Sqrt(freqTmp)
                Next

                sigma = sqrtSum / count

                Cdl = 0.000001
                beta = 1
            Else
                ' Parameter positions differ per circuit. R-(RW)(P) stores sigma at 2, Q at 3 and
                ' beta at 4. R-(P)(RW) stores Q at 1, beta at 2 and sigma at 4. The capacitor
                ' variants have no beta, so it is set to 1.
                If Spectrum.Analysis.Model.EndsWith("_R-(RW)(P)") OrElse Spectrum.Analysis.Model = "R-(RW)(P)" Then
                    Dim R_el As Double = Spectrum.Analysis.Parameters(0).Value
                    sigma = Spectrum.Analysis.Parameters(2).Value
                    Cdl = Spectrum.Analysis.Parameters(3).Value
                    beta = Spectrum.Analysis.Parameters(4).Value
                ElseIf Spectrum.Analysis.Model.EndsWith("_R-(P)(RW)") OrElse Spectrum.Analysis.Model = "R-(P)(RW)" Then
                    Dim R_el As Double = Spectrum.Analysis.Parameters(0).Value
                    sigma = Spectrum.Analysis.Parameters(4).Value
                    Cdl = Spectrum.Analysis.Parameters(1).Value
                    beta = Spectrum.Analysis.Parameters(2).Value
                ElseIf Spectrum.Analysis.Model.EndsWith("_R-(RW)(C)") OrElse Spectrum.Analysis.Model = "R-(RW)(C)" Then
                    Dim R_el As Double = Spectrum.Analysis.Parameters(0).Value
                    sigma = Spectrum.Analysis.Parameters(2).Value
                    Cdl = Spectrum.Analysis.Parameters(3).Value
                    beta = 1
                Else
                    ' Only R-(C)(RW) reaches this branch, because the outer test already limited
                    ' the model to the four circuits; here Q is at 1 and sigma at 3.
                    Dim R_el As Double = Spectrum.Analysis.Parameters(0).Value
                    sigma = Spectrum.Analysis.Parameters(3).Value
                    Cdl = Spectrum.Analysis.Parameters(1).Value
                    beta = 1
                End If
            End If
            ' The order here is the order FitFunction and GetAdditionalEvaluations rely on.
            vals.Add(New Fitparameter("CPE Q", False, Cdl, 0, 1.0E-15, 1.0E+15))
            vals.Add(New Fitparameter("CPE beta", False, beta, 0, 0, 1))
            vals.Add(New Fitparameter("sigma", False, sigma, 0, 0, 1.0E+15))
            Return vals
        End Function

        ''' <summary>
        ''' k0 and alpha start at 0.0002 and 0.5. E0 is built with True when it comes from metadata
        ''' and with False when it starts at 0.
        ''' </summary>
        Public Overrides Function GetSharedParameters(Spectra As List(Of ImpedanceSpectrum)) As List(Of Fitparameter)
            TestSettingsCorrupt()

            Dim vals As New List(Of Fitparameter)

            vals.Add(New Fitparameter("k0", False, 0.0002, 0, 1.0E-30, 1.0E+30))
            vals.Add(New Fitparameter("alpha", False, 0.5, 0, 0, 1))

            Dim E0 As Fitparameter
            ' Averages the chosen metadata value over the spectra that carry it; spectra without
            ' the field are left out of both the sum and the count.
            If MetadataE0Source IsNot Nothing Then
                Dim tmpE0 As Double = 0
                Dim counter As Integer = 0
                For Each Spectrum In Spectra
                    If Spectrum.Metadata.Contains(MetadataE0Source) Then
                        tmpE0 += Spectrum.Metadata(MetadataE0Source)
                        counter += 1
                    End If
                Next
                tmpE0 = tmpE0 / counter

                ' Shifts the average by (RT/nF)·ln√DRatio, using the dialog's Temperature and
                ' DRatio. For example, T = 293, n = 1 and DRatio = 4 give 8.314·293/96485 ≈
                ' 0.02525 times ln 2 ≈ 0.693, so E0 lands about 0.0175 below the average.
                If TreatAsE12 Then
                    tmpE0 = tmpE0 - 8.314 * Temperature / n / 96485 * Math.Log(Math.Sqrt(DRatio))
                End If
                E0 = New Fitparameter("E0", True, tmpE0, 0, -100000, 100000)
            Else
                E0 = New Fitparameter("E0", False, 0, 0, -100000, 100000)
            End If

            ' These are the DRed, DOx and T saved by the last AfterInitialization. Any failure
            ' while reading or deserializing leaves BVParams as Nothing, so the constants are used
            ' instead.
            Dim BVParams As BVParameterSettings = Nothing
            Try
                Dim xmlserial As New XmlSerializer(GetType(BVParameterSettings))
                If Not String.IsNullOrEmpty(My.Settings.BVParameterSettings) Then
                    Using r As New StringReader(My.Settings.BVParameterSettings)
                        BVParams = DirectCast(xmlserial.Deserialize(r), BVParameterSettings)
                    End Using
                End If

            Catch ex As Exception
                BVParams = Nothing
            End Try

            ' R_el starts as the mean, over all spectra, of each spectrum's smallest real
            ' impedance.
            Dim R_el As Double = Spectra.Select(Function(s) s.Data.Select(Function(d) d.Impedance.Real).Min).Average
            Dim Dred As Double, Dox As Double, T As Double
            ' With a metadata source, DOx is tied to DRed through the dialog's DRatio and T is the
            ' dialog temperature; without one, the saved values are used as they are. With neither
            ' saved values nor a source, DOx = 6e-11 / 2 = 3e-11, which equals DoxInitial, and T =
            ' 293 K.
            If BVParams IsNot Nothing Then
                Dred = BVParams.DRed
                Dox = If(MetadataE0Source Is Nothing, BVParams.DOx, Dred / DRatio)
                T = If(MetadataE0Source Is Nothing, BVParams.Temperature, Temperature)
            Else
                Dred = DredInitial
                Dox = If(MetadataE0Source Is Nothing, Dred / 2.0, Dred / DRatio)
                T = If(MetadataE0Source Is Nothing, TInitial, Temperature)
            End If

            vals.Add(E0)
            vals.Add(New Fitparameter("R_el", False, R_el, 0, 0, 1.0E+15))
            vals.Add(New Fitparameter("DRed", True, Dred, 0, 0, 0))
            vals.Add(New Fitparameter("DOx", True, Dox, 0, 0, 0))
            vals.Add(New Fitparameter("T", True, T, 0, 0, 0))

            Return vals
        End Function

        ''' <summary>
        ''' Reads the fitted values by position and recomputes GetBV's kinetic denominator at this
        ''' spectrum's DCVoltage, writing the exponent factor as 96485 / 8.314 / T rather than the
        ''' constant GetBV uses.
        ''' </summary>
        Public Overrides Function GetAdditionalEvaluations(Spectrum As ImpedanceSpectrum, AllSpectra As List(Of ImpedanceSpectrum),
                                                                   SharedParameters As List(Of Fitparameter), IndividualParameters As List(Of Fitparameter)) As Dictionary(Of String, Double)

            Dim ret As New Dictionary(Of String, Double)

            Dim k0 As Double = SharedParameters(0).Value
            Dim alpha As Double = SharedParameters(1).Value
            Dim Eeq0 As Double = SharedParameters(2).Value
            Dim Rel As Double = SharedParameters(3).Value
            Dim Dred As Double = SharedParameters(4).Value
            Dim Dox As Double = SharedParameters(5).Value
            Dim T As Double = SharedParameters(6).Value

            Dim Rct As Double = IndividualParameters(2).Value

            Dim Ueq As Double = Spectrum.Metadata("DCVoltage")

            Dim BV As Double = k0 * Math.Exp(alpha * 96485 / 8.314 / T * (Ueq - Eeq0)) / Math.Sqrt(2 * Dred) +
                                        k0 * Math.Exp(-(1 - alpha) * 96485 / 8.314 / T * (Ueq - Eeq0)) / Math.Sqrt(2 * Dox)

            ' Divides the individual parameter at index 2 (created as sigma by
            ' GetIndividualParameters) by BV. This is the same ratio that forms the real part of
            ' GetBV's Faradaic branch, and it is reported as Rct.
            Dim cdlout As Double = Rct / BV
            Dim Q As Double = IndividualParameters(0).Value
            ' This local n is the CPE beta and hides the electron-count field inside this method.
            Dim n As Double = IndividualParameters(1).Value
            'CPEQ is normalized to 1 cm^2, so there is a A difference in mass transfer for ideal electrodes of different size
            'if we'd assume an ideal porous electrode, with surface/volume ratio S/V = 1/L for simplicity, CPE parameters are equal
            'therefore CPE-Cdl/(L*A) = Q (which is underestimated here, slight overestimation for IDE-like electrodes and extreme underestimations for serial porous+ideal electrodes)
            '->Cdl = (Q*(L*A))^(1/n) = (Q*A/S*V)^(1/n) = (Q/(S/V))^(1/n)                    (for porous electrodes with only a current collector)
            Dim cdlouttrue As Double = (Q / ((Math.Pow(cdlout, n - 1)))) ^ (1 / n)

            ret.Add("Phi_F,BV", BV)
            ret.Add("Rct", cdlout)
            ' Cdl is computed as (Q / Rct^(n−1))^(1/n) using the Rct above. With n = 1 it returns
            ' Q unchanged; Q = 1e-5, n = 0.9 and Rct = 100 give about 4.64e-6.
            ret.Add("Cdl", cdlouttrue)

            Return ret
        End Function

        ''' <summary>
        ''' Fetches metadata field names over the WCF link and offers, through SelectE0Source, those
        ''' present in at least one spectrum. The choice is stored in the fields GetSharedParameters
        ''' reads. If the link cannot be opened, the proxy is aborted, the source is cleared and the
        ''' dialog is skipped.
        ''' </summary>
        Public Overrides Sub PerformSetup(Spectra As IEnumerable(Of ImpedanceSpectrum), parent As IWin32Window, ByRef Cancel As Boolean)
            TestSettingsCorrupt()

            Dim proxy As LanteTixWCFLinkProxy = LanteTixWCFLinkProxy.GetDefaultProxy

            Dim Fields As String() = Nothing

            Try
                proxy.Open()
                Fields = proxy.GetMetadataFields
                proxy.Close()
            Catch ex As Exception
                AddLogMessage("Could not load metadata fields by WCF (couldn't open): " & ex.Message)
                proxy.Abort()
                MetadataE0Source = Nothing
                Exit Sub
            End Try

            ' A null field list also clears the source and skips the dialog.
            If Fields Is Nothing Then
                MetadataE0Source = Nothing
            Else
                Dim FieldCandidates As New List(Of String)
                For Each Field As String In Fields
                    Dim usedInAny As Boolean = False
                    For Each Spectrum In Spectra
                        If Spectrum.Metadata.Contains(Field) Then
                            usedInAny = True
                            Exit For
                        End If
                    Next
                    If usedInAny Then
                        FieldCandidates.Add(Field)
                    End If
                Next

                Using selDialog As New SelectE0Source(FieldCandidates)

                    'load settings for dialog
                    Dim xmlserial As New XmlSerializer(GetType(BVFormSettings))
                    ' Restoring saved dialog values is best effort; malformed XML is ignored and
                    ' the dialog keeps its own defaults.
                    If Not String.IsNullOrEmpty(My.Settings.BVFormSettings) Then
                        Try
                            Using r As New StringReader(My.Settings.BVFormSettings)
                                Dim settings As BVFormSettings = DirectCast(xmlserial.Deserialize(r), BVFormSettings)
                                selDialog.SelectedMetadata = settings.MetadataE0Source
                                selDialog.TreatAsE12 = settings.TreatAsE12
                                selDialog.Temperature = settings.Temperature
                                selDialog.DRatio = settings.DRatio
                            End Using
                        Catch ex As Exception

                        End Try
                    End If

                    'show dialog
                    If selDialog.ShowDialog(parent) = Windows.Forms.DialogResult.OK Then
                        ' Values are copied only on OK, and the dialog state is then persisted;
                        ' errors while saving are swallowed.
                        MetadataE0Source = selDialog.SelectedMetadata
                        TreatAsE12 = selDialog.TreatAsE12
                        DRatio = selDialog.DRatio
                        Temperature = selDialog.Temperature

                        'save settings from dialog
                        Try
                            Dim settings As New BVFormSettings With {.DRatio = selDialog.DRatio, .Temperature = selDialog.Temperature,
                                                                     .TreatAsE12 = selDialog.TreatAsE12, .MetadataE0Source = selDialog.SelectedMetadata}
                            Using w As New StringWriter
                                xmlserial.Serialize(w, settings)
                                My.Settings.BVFormSettings = w.GetStringBuilder().ToString()
                                My.Settings.Save()
                            End Using
                        Catch ex As Exception

                        End Try
                    Else
                        ' Cancelling keeps the earlier TreatAsE12, DRatio and Temperature, but
                        ' GetSharedParameters reads them only when a source is set.
                        MetadataE0Source = Nothing
                    End If
                End Using
            End If
        End Sub

        ''' <summary>
        ''' Runs after starting values are built and saves the shared DRed, DOx and T (indices 4 to
        ''' 6), so a later GetSharedParameters without a metadata source starts from them. Save
        ''' errors are swallowed.
        ''' </summary>
        Public Overrides Sub AfterInitialization(Spectra As IEnumerable(Of ImpedanceSpectrum), parent As IWin32Window,
                                                SharedParameters As List(Of Fitparameter), IndividualParameters As List(Of Tuple(Of ImpedanceSpectrum, List(Of Fitparameter))),
                                                ByRef Cancel As Boolean)

            TestSettingsCorrupt()

            Dim params As New BVParameterSettings With {.DRed = SharedParameters(4).Value, .DOx = SharedParameters(5).Value, .Temperature = SharedParameters(6).Value}
            Try
                Dim xmlserial As New XmlSerializer(GetType(BVParameterSettings))
                Using w As New StringWriter
                    xmlserial.Serialize(w, params)
                    My.Settings.BVParameterSettings = w.GetStringBuilder().ToString()
                    My.Settings.Save()
                End Using
            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Opening the per-user configuration throws ConfigurationErrorsException when the file is
        ''' corrupt. The file named in the exception is then deleted and the settings reloaded, so
        ''' later My.Settings reads and saves work. GetSharedParameters, PerformSetup and
        ''' AfterInitialization call this first.
        ''' </summary>
        Private Sub TestSettingsCorrupt()
            Try
                ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoamingAndLocal)
            Catch ex As ConfigurationErrorsException
                Dim filename As String = ex.Filename
                If File.Exists(filename) Then
                    File.Delete(filename)
                End If

                My.Settings.Reload()

                MessageBox.Show("Corrupt configuration file encountered and deleted.")
            End Try

            'special behavior for upgrading from version <= 2.0.12
            If My.Settings.DoUpgrade Then
                ' ApplicationSettingsBase.Upgrade copies values from the previous version's
                ' settings store. DoUpgrade is then cleared and saved so this happens once per new
                ' store.
                My.Settings.Upgrade()
                My.Settings.DoUpgrade = False
                My.Settings.Save()
            End If
        End Sub
    End Class

    'copy of the 3.0 beta function Phi_BV, locked
    Public Class Phi_BV
        Inherits LanteTixPlugin_ResultEvaluator

        Public Sub New()
        End Sub

        Public Overrides ReadOnly Property Formula As String
            Get
                Return "Phi_BV = k0*exp(a*n*f*eta) / Sqrt(2*Dox) + k0*exp(-(1-a)*n*f*eta) / Sqrt(2*Dred)"
            End Get
        End Property

        Public Overrides ReadOnly Property FunctionGroup As String
            Get
                Return "Electrochemical Kinetics"
            End Get
        End Property

        Public Overrides ReadOnly Property Description As String
            Get
                Return "Fits a model of Phi_BV to a dc bias dependent kinetic measurement."
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Phi_BV"
            End Get
        End Property

        ''' <summary>
        ''' X is the DC voltage, and parameters follow GetParameterNames order. At X = E0 both
        ''' exponentials are 1. With alpha = 0.5 and DRed = DOx, the curve is symmetric about E0 and
        ''' has its minimum there, which is what GetInitialValues assumes.
        ''' </summary>
        Public Overrides Function XYFunction(X As Double, Parameters() As Double) As Double
            Dim k0 As Double = Parameters(0)
            Dim alpha As Double = Parameters(1)
            Dim n As Double = Parameters(2)
            Dim T As Double = Parameters(3)
            Dim E0 As Double = Parameters(4)
            Dim DRed As Double = Parameters(5)
            Dim DOx As Double = Parameters(6)

            Return k0 * Math.Exp(alpha * n * 96485 * (X - E0) / 8.314 / T) / Math.Sqrt(2 * DRed) + k0 * Math.Exp(-(1 - alpha) * n * 96485 * (X - E0) / 8.314 / T) / Math.Sqrt(2 * DOx)
        End Function

        ''' <summary>
        ''' Returns values in GetParameterNames order: constants for k0, alpha, n and T, while E0
        ''' and both D come from the point with the smallest Y.
        ''' </summary>
        Public Overrides Function GetInitialValues(XValues() As Double, YValues() As Double) As Double()
            'default return
            Dim k0 As Double = 0.0001
            Dim alpha As Double = 0.5
            Dim n As Integer = 1
            Dim T As Double = 293.15
            Dim E0 As Double

            'find E0 from min of current values
            Dim currentMin As Double = Double.PositiveInfinity
            Dim currentMinX As Double = 0
            Dim currentValueAsD0 As Double = 0

            For i As Integer = 0 To XValues.Count - 1
                ' This keeps the smallest Y and its X; strict "<" keeps the
                ' first of equal minima, and empty input returns E0 = 0 and D = 0.
                If (YValues(i) < currentMin) Then
                    currentMin = YValues(i)
                    currentMinX = XValues(i)
                    ' Solves 0.0002/√(2D) = Y for D; for example, Y = 1 gives D = (0.0002/1.414)²
                    ' = 2e-8.
                    currentValueAsD0 = (0.0002 / (Math.Sqrt(2) * YValues(i))) ^ 2
                End If
            Next

            'assume that the two Ds are the same at t=0, so set to current as "0" current at E=E0
            E0 = currentMinX
            Dim DRed As Double = currentValueAsD0
            Dim DOx As Double = currentValueAsD0

            Return {k0, alpha, n, T, E0, DRed, DOx}
        End Function

        ''' <summary>
        ''' The base start runs before the hint about fixed parameters is shown.
        ''' </summary>
        Public Overrides Sub StartEvaluator()
            MyBase.StartEvaluator()
            MessageBox.Show("Please enter the correct values for the fixed parameters. It is possible to free ONE of the diffusion coefficients.", "Please setup the parameters", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End Sub

        Public Overrides Function GetFurtherEvaluations(ResultParameters() As Double, ResultErrors() As Double) As Dictionary(Of String, String)
            Return Nothing
        End Function

        Public Overrides Function GetParameterNames() As List(Of String)
            Return {"k0", "alpha", "n", "T", "E0", "D_red", "D_ox"}.ToList
        End Function

        ''' <summary>
        ''' Flags line up with GetParameterNames: k0 and alpha get False, while n, T, E0, D_red and
        ''' D_ox get True.
        ''' </summary>
        Public Overrides Function GetInitialFixedStates(XValues() As Double, YValues() As Double) As Boolean()
            Return {False, False, True, True, True, True, True}
        End Function
    End Class
End Namespace
