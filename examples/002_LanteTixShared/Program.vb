' Does the host program's part for 002's plug-ins: creates the tool providers, picks the reader for
' the file given on the command line, reads it, applies a weight mode and a result evaluator, and
' prints the result and the list of built-in plug-ins. With --window it then shows the spectra in a
' window (SpectrumWindow).
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Plugins
Imports LanteTix_Shared.PremadePlugins.ImpedanceFileFormats
Imports LanteTix_Shared.Tools

Module Program
    <STAThread>
    Sub Main(args As String())
        Dim window = args.Contains("--window")
        args = args.Where(Function(a) a <> "--window").ToArray
        Dim file = If(args.Length > 0, args(0), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sample.txt"))
        Dim weights As New ToolProvider(Of LanteTixPlugin_WeightMode)
        Dim evaluators As New ToolProvider(Of LanteTixPlugin_ResultEvaluator)
        Dim formats As New FileFormatToolProvider
        Console.WriteLine("File formats: " & String.Join(", ", formats.AvailableTools.Select(Function(t) t.Name)))
        Console.WriteLine("Weight modes: " & String.Join(", ", weights.AvailableTools.Select(Function(t) t.Name)))
        Console.WriteLine("Result evaluators: " & String.Join(", ", evaluators.AvailableTools.Select(Function(t) t.Name)))

        Dim reader = formats.GetCorrectTool(file)
        If reader Is Nothing Then
            Console.WriteLine("Cannot read " & file)
            Environment.Exit(1)
        End If
        Dim result = reader.GetData(file, True)
        ' The host splits raw data sets by their SplitMode; here each raw set is taken as one spectrum, and
        ' sets without points (a file the reader could not read) are skipped.
        Dim spectra = result.Spectra.ToList
        spectra.AddRange(result.RawData.Where(Function(raw) raw.Datapoints.Count > 0).Select(Function(raw) New ImpedanceSpectrum(raw.Datapoints.Select(Function(p) p.Datapoint))))
        Console.WriteLine($"{file}: read by {reader.Name}, {spectra.Count} spectra")

        Dim weightMode = weights.GetTool("Proportional Weighting")
        Dim linear = evaluators.GetTool("1st order: Linear Fit")
        For Each s In spectra
            Dim points = Enumerable.Range(0, s.Data.Count).Select(Function(i) s.Data(i).Impedance).ToList
            Dim w = weightMode.CalculateWeights(points)
            Console.WriteLine("f/Hz" & vbTab & "Z'/Ohm" & vbTab & "Z''/Ohm" & vbTab & "weight (" & weightMode.Abbreviation & ")")
            For i = 0 To points.Count - 1
                Console.WriteLine($"{points(i).Frequency:G5}{vbTab}{points(i).Real:G5}{vbTab}{points(i).Imaginary:G5}{vbTab}{w(i).Real:G4}")
            Next
            ' Bode slope: log10 |Z| against log10 f.
            Dim fit = linear.GetInitialValues(points.Select(Function(p) Math.Log10(p.Frequency)).ToArray,
                                              points.Select(Function(p) Math.Log10(Math.Sqrt(p.Real ^ 2 + p.Imaginary ^ 2))).ToArray)
            Console.WriteLine($"{linear.Name} ({linear.Formula}) of log|Z| on log f: " &
                              String.Join(", ", linear.GetParameterNames.Zip(fit, Function(n, v) $"{n} = {v:G4}")))
        Next

        If window Then
            Application.EnableVisualStyles()
            ' The program's graph settings, which each JwGraphGS takes over.
            LanteTix_Shared.ImpedanceGraphing.GlobalGraphSettings.SetDefaults()
            Application.Run(New SpectrumWindow(IO.Path.GetFileName(file), spectra))
        End If
    End Sub
End Module
