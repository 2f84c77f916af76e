Imports quasaNia.EquivalentCircuitv2
Imports QComplex = quasaNia.telnoVan.ComplexNumbers.Complex
Imports NComplex = System.Numerics.Complex

Namespace PrimitiveModels.Mathematica
''' <summary>
''' Reference functions for the single circuit elements and a few simple circuits: each test
''' computes the model with the fitting engine (clsChainProvider) and compares it with the
''' element's closed formula, evaluated here independently with System.Numerics.
''' </summary>
Public Class ElementTestFunctionsMathematica

    ''' <summary>
    ''' Returns, per frequency, the relative error of the real part (Real) and of the imaginary
    ''' part (Imaginary) between the engine and the reference.
    ''' </summary>
    Public Delegate Function TestFunction(freqs As List(Of Double)) As List(Of QComplex)

    Private ReadOnly inverse As Boolean

    ''' <summary>
    ''' Two points per decade from 1e-10 Hz to 1e10 Hz, 41 in all.
    ''' </summary>
    Public ReadOnly Property Frequencies As List(Of Double)

    ''' <param name="inverse">Compare InverseImpedance of the single elements instead of the impedance.</param>
    Public Sub New(inverse As Boolean)
        Me.inverse = inverse
        Frequencies = Enumerable.Range(0, 41).Select(Function(i) Math.Pow(10, -10 + i / 2)).ToList
    End Sub

    Private Shared ReadOnly j As NComplex = NComplex.ImaginaryOne

    ''' <summary>
    ''' Model string, parameters in the engine's order, and Z(ω, parameters).
    ''' </summary>
    Private Shared ReadOnly References As (Model As String, Params As Double(), Z As Func(Of Double, Double(), NComplex))() = {
        ("R", {153.1}, Function(w, p) p(0)),
        ("C", {0.00055}, Function(w, p) 1 / (j * w * p(0))),
        ("I", {0.0023}, Function(w, p) j * w * p(0)),
        ("P", {0.00037, 0.83}, Function(w, p) 1 / (p(0) * NComplex.Pow(j * w, p(1)))),
        ("W", {52.4}, Function(w, p) New NComplex(p(0) / Math.Sqrt(w), -p(0) / Math.Sqrt(w))),
        ("Wo", {75.7, 0.016, 0.47}, Function(w, p) p(0) * CothOverX(NComplex.Pow(j * w * p(1), p(2)))),
        ("Ws", {75.7, 0.016, 0.47}, Function(w, p) p(0) * TanhOverX(NComplex.Pow(j * w * p(1), p(2)))),
        ("Zarc", {133.9, 0.0011, 0.78}, Function(w, p) p(0) / (1 + NComplex.Pow(j * w * p(1), p(2)))),
        ("Co", {0.0000016, 0.0037, 0.71}, Function(w, p) (1 + NComplex.Pow(j * w * p(1), p(2))) / (j * w * p(0))),
        ("Cd", {0.0000016, 0.0037, 0.64}, Function(w, p) NComplex.Pow(1 + j * w * p(1), p(2)) / (j * w * p(0))),
        ("Hv", {0.0000016, 0.0037, 0.71, 0.64}, Function(w, p) NComplex.Pow(1 + NComplex.Pow(j * w * p(1), p(2)), p(3)) / (j * w * p(0))),
        ("G", {0.021, 37.5}, Function(w, p) 1 / (p(0) * NComplex.Sqrt(New NComplex(p(1), w)))),
        ("Sig", {0.00069, 0.58}, Function(w, p) NComplex.Pow(j * w, p(1) - 1) / p(0)),
        ("In#", {0.0023, 0.91}, Function(w, p) p(0) * NComplex.Pow(j * w, p(1))),
        ("R-C", {153.1, 0.00055}, Function(w, p) p(0) + 1 / (j * w * p(1))),
        ("(R)(C)", {153.1, 0.00055}, Function(w, p) 1 / (1 / p(0) + j * w * p(1))),
        ("R-(R)(P)", {12.5, 153.1, 0.00037, 0.83}, Function(w, p) p(0) + 1 / (1 / p(1) + p(2) * NComplex.Pow(j * w, p(3))))
    }

    ''' <summary>
    ''' One test per reference, named by its model string.
    ''' </summary>
    Public Function GetTests() As Dictionary(Of String, TestFunction)
        Dim tests As New Dictionary(Of String, TestFunction)
        For Each r In References
            Dim reference = r
            tests.Add(reference.Model, Function(freqs) GetErrors(freqs, reference.Model, reference.Params, reference.Z, inverse))
        Next
        Return tests
    End Function

    ''' <summary>
    ''' Compares the engine with the reference at each frequency. The inverse comparison applies
    ''' to models of one element only; others are always compared by impedance.
    ''' </summary>
    Friend Shared Function GetErrors(freqs As List(Of Double), model As String, params As Double(),
                                     reference As Func(Of Double, Double(), NComplex), inverse As Boolean) As List(Of QComplex)
        Dim chain As Chain = New clsChainProvider().ChainFromString(model)
        Dim singleElement = inverse AndAlso chain.ElementList.Count = 1
        Dim errors As New List(Of QComplex)
        For Each f In freqs
            Dim expected = reference(2 * Math.PI * f, params)
            Dim actual As QComplex
            If singleElement Then
                actual = chain.ElementList(0).InverseImpedance(f, params, 0)
                expected = 1 / expected
            Else
                actual = chain.Impedance(f, params)
            End If
            errors.Add(New QComplex(GetError(expected.Real, actual.Real), GetError(expected.Imaginary, actual.Imaginary)))
        Next
        Return errors
    End Function

    ''' <summary>
    ''' |d1 - d2| / (d1 + d2), or 0 for equal values (as in TLM_T_TestFunctions).
    ''' </summary>
    Private Shared Function GetError(d1 As Double, d2 As Double) As Double
        If d1 = d2 Then Return 0
        Return Math.Abs(d1 - d2) / (d1 + d2)
    End Function

    ''' <summary>
    ''' coth(x) / x: its series for small x (where coth loses digits), through exponentials where
    ''' cosh and sinh would overflow.
    ''' </summary>
    Private Shared Function CothOverX(x As NComplex) As NComplex
        If x.Magnitude < 0.001 Then Return 1 / (x * x) + 1 / 3 - x * x / 45
        If x.Real < 20 Then Return NComplex.Cosh(x) / NComplex.Sinh(x) / x
        Dim e = NComplex.Exp(-2 * x)
        Return (1 + e) / (1 - e) / x
    End Function

    ''' <summary>tanh(x) / x, computed as CothOverX.</summary>
    Private Shared Function TanhOverX(x As NComplex) As NComplex
        If x.Magnitude < 0.001 Then Return 1 - x * x / 3 + 2 * x * x * x * x / 15
        If x.Real < 20 Then Return NComplex.Sinh(x) / NComplex.Cosh(x) / x
        Dim e = NComplex.Exp(-2 * x)
        Return (1 - e) / (1 + e) / x
    End Function

End Class
End Namespace
