' Calls the quasaNia library: parses an equivalent circuit, computes its impedance spectrum,
' then computes the distribution of relaxation times (DRT) of that spectrum.
Imports quasaNia.EquivalentCircuitv2
Imports quasaNia.telnoVan.Impedance.DRTv2

Module Program
    Sub Main(args As String())
        Dim model As String = If(args.Length > 0, args(0), "R-(R)(C)")
        Dim parameters As Double() = If(args.Length > 1, args.Skip(1).Select(Function(a) Double.Parse(a, Globalization.CultureInfo.InvariantCulture)).ToArray(), {10.0, 100.0, 0.00001})

        Dim provider As New clsChainProvider()
        Dim errors = provider.CheckForErrors(model)
        If errors <> "" Then
            Console.WriteLine("Invalid model: " & errors)
            Environment.Exit(1)
        End If
        Dim chain = provider.ChainFromString(model)
        Console.WriteLine("Model " & model & ", parameters " & String.Join(", ", chain.GetParameterNames()))

        Dim freqs = quasaNia.telnoVan.Misc.modMisc.GetFreqs(0.1, 100000.0, 40).ToArray()
        Dim re(freqs.Length - 1) As Double, im(freqs.Length - 1) As Double
        Console.WriteLine("f/Hz" & vbTab & "Z'/Ohm" & vbTab & "Z''/Ohm")
        For i = 0 To freqs.Length - 1
            Dim z = chain.Impedance(freqs(i), parameters)
            re(i) = z.Real : im(i) = z.Imaginary
            If i Mod 5 = 0 Then Console.WriteLine($"{freqs(i):G4}{vbTab}{z.Real:G5}{vbTab}{z.Imaginary:G5}")
        Next

        Dim settings As New DRTSettings With {.Lambda = 0.001}
        Dim result = DRTCalculatorBase.CreateCalculator(DRTInputData.Create({freqs, re, im}, settings), settings).Calculate(Threading.CancellationToken.None)
        Dim peak = result.Data.OrderByDescending(Function(p) p.Gamma).First()
        Console.WriteLine($"DRT: R = {result.SolverDetails.R:G4} Ohm, highest peak at tau = {peak.Tau:G3} s")
    End Sub
End Module
