Imports System.IO
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Common.FileFormat
Imports LanteTix_SDK.libMath
Imports LanteTix_SDK.Plugins
Imports LanteTix_SDK.Wizard.WizardOptionResults
Imports LanteTix_SDK.Wizard.WizardOptions
Imports Xunit

' Plug-ins as a plug-in writer derives them; the tests go through the SDK's own calls on them.
Public Class PluginTests

    ' Reads lines "frequency;real;imaginary" after a "#EIS" header.
    Private Class TextFormat
        Inherits LanteTixPlugin_FileFormat
        Public Overrides ReadOnly Property Name As String = "Text"
        Public Overrides ReadOnly Property Description As String = "Test format"
        Public Overrides Function IdentifyFile(input As Stream) As Boolean
            Return New StreamReader(input).ReadLine() = "#EIS"
        End Function
        Public Overrides Function GetData(input As Stream) As FileFormatResult
            Dim lines = New StreamReader(input).ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            If lines(0) <> "#EIS" Then Throw New InvalidDataException("not an EIS text file")
            Dim v = lines.Skip(1).Select(Function(l) l.Split(";"c).Select(Function(s) Double.Parse(s, Globalization.CultureInfo.InvariantCulture)).ToArray()).ToList()
            Dim result As New FileFormatResult
            result.Spectra.Add(New ImpedanceSpectrum(v.Select(Function(p) New EISDatapoint(p(0), p(1), p(2)))))
            Return result
        End Function
    End Class

    Private Class Proportional
        Inherits LanteTixPlugin_WeightMode
        Public Overrides ReadOnly Property Name As String = "Prop"
        Public Overrides ReadOnly Property Description As String = ""
        Public Overrides ReadOnly Property Abbreviation As String = "P"
        Public Overrides Function CalculateWeights(data As IList(Of EISValue)) As IList(Of Complex)
            Return data.Select(Function(d) New Complex(1 / d.Real, 1 / d.Imaginary)).ToList()
        End Function
    End Class

    Private Class Admittance
        Inherits LanteTixPlugin_TransferFunction
        Public Overrides ReadOnly Property Name As String = "Y"
        Public Overrides ReadOnly Property Description As String = ""
        Public Overrides ReadOnly Property Symbol As String = "Y"
        Public Overrides ReadOnly Property Unit As String = "S"
        Public Overrides ReadOnly Property IsImaginaryUsuallyNegative As Boolean = False
        Public Overrides Function ConvertValue(f As Double, re As Double, im As Double) As Complex
            Return ImpedanceConversion.ToAdmittance(f, New Complex(re, im))
        End Function
    End Class

    Private Class OneStepWizard
        Inherits LanteTixPlugin_Wizard
        Public Overrides ReadOnly Property Name As String = "W"
        Public Overrides ReadOnly Property Description As String = ""
        Public Overrides ReadOnly Property IsInteractive As Boolean = False
        Public Overrides Function GetOptions(s As ImpedanceSpectrum) As List(Of WizardOptionBase)
            Return New List(Of WizardOptionBase) From {New TextOption("model", "Model", 2), New NumericOption("r", "R", 1, 5, 0, 10, 100)}
        End Function
        Public Overrides Function RetrieveFitSetup(s As ImpedanceSpectrum, values As Dictionary(Of String, OptionResultBase)) As LanteTix_SDK.Wizard.WizardResult
            Return Nothing
        End Function
        Public Overrides Function GetFurtherEvaluation(s As ImpedanceSpectrum, values As Dictionary(Of String, OptionResultBase), r As LanteTix_SDK.Wizard.WizardFitResults) As LanteTix_SDK.Wizard.FurtherEvaluationResult
            Return Nothing
        End Function
    End Class

    <Fact>
    Public Sub FileFormatPlugin_ReadsFileAndLogsFailures()
        Dim path = IO.Path.GetTempFileName()
        File.WriteAllText(path, "#EIS" & vbLf & "100;2;-1" & vbLf & "1;5;-3" & vbLf)
        Dim plugin As New TextFormat, log As New List(Of String)
        AddHandler plugin.NewLogMessage, Sub(s, e) log.Add(e.Message)
        Try
            Assert.True(plugin.IdentifyFile(path, True))
            Assert.False(plugin.IdentifyFile(Text.Encoding.ASCII.GetBytes("xyz")))
            Dim spectrum = plugin.GetData(path, True).Spectra.Single()
            Assert.Equal({1.0, 100.0}, spectrum.Data.Select(Function(p) p.Impedance.Frequency))
            Assert.Equal(-3.0, spectrum.Data(0).Impedance.Imaginary)
            Assert.True(spectrum.Data(1).Active)
        Finally
            File.Delete(path)
        End Try
        ' GetData(String, ...) turns every failure into an empty result and a log message.
        Dim empty = plugin.GetData("garbage", False)
        Assert.Equal(0, empty.Spectra.Count)
        Assert.Equal({"Text plugin exception: not an EIS text file"}, log)
    End Sub

    <Fact>
    Public Sub WeightAndTransferPlugins_ArrayAndPointCalls()
        Dim weights = New Proportional().CalculateWeightsArray({New Double() {1, 2}, New Double() {2, 4}, New Double() {-1, -0.5}})
        Assert.Equal({0.5, 0.25}, weights(0))
        Assert.Equal({-1.0, -2.0}, weights(1))
        Assert.Throws(Of InvalidImpedanceDataException)(Sub() Call New Proportional().CalculateWeightsArray({New Double() {1}, New Double() {2}}))

        Dim y = New Admittance().ConvertData(New EISDatapoint() {New EISDatapoint(10, 3, 4)}).Single()
        Assert.Equal(10.0, y.Frequency)
        Assert.Equal(0.12, y.Real, 12)
        Assert.Equal(-0.16, y.Imaginary, 12)
        Dim arr = New Admittance().ConvertData({New Double() {10}, New Double() {3}, New Double() {4}})
        Assert.Equal(0.12, arr(1)(0), 12)
        Assert.Throws(Of ArgumentException)(Function() New Admittance().ConvertData({New Double() {10}, New Double() {3}}))
    End Sub

    <Fact>
    Public Sub WizardOptions_AreSortedAndCastToTheirKind()
        Dim options = New OneStepWizard().GetOptions(Nothing).OrderBy(Function(o) o.SortIndex).ToList()
        Dim r = options(0).ToNumericOption()
        Assert.Equal({5.0, 0.0, 10.0}, {r.DefaultValue, r.Minimum, r.Maximum})
        Assert.Equal("model", options(1).ToTextOption().Name)
        Assert.Throws(Of InvalidCastException)(Function() options(1).ToNumericOption())
        Dim entered As OptionResultBase = New NumericOptionResult With {.Name = "r", .Value = 7}
        Assert.Equal(7.0, entered.ToNumericOptionResult().Value)
    End Sub

End Class
