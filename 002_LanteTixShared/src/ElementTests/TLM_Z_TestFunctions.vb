Imports LanteTix_Shared.PrimitiveModels.Mathematica
Imports QComplex = quasaNia.telnoVan.ComplexNumbers.Complex
Imports NComplex = System.Numerics.Complex

Namespace ElementTests
    ''' <summary>
    ''' Reference functions for the Z-type generalized transmission line models
    ''' (Tlmx[ZA,Xi1,Zeta,Xi2,ZB,Z], length L as last parameter). The reference solves the two-rail
    ''' line directly: the current enters rail 1 at x = 0 and leaves rail 2 at x = L, ZA and ZB join
    ''' the rails at the two ends, and the rail potential difference u obeys u'' = u / λ² with
    ''' λ² = Zeta / (Xi1 + Xi2).
    ''' </summary>
    Friend Class TLM_Z_TestFunctions

        ''' <summary>
        ''' If true, the inverse impedance is tested instead of the actual impedance. Shared, as in
        ''' TLM_T_TestFunctions.
        ''' </summary>
        Public Shared Property TestInverse As Boolean

        Public ReadOnly Property Frequencies As List(Of Double)

        Public Sub New()
            Frequencies = Enumerable.Range(0, 41).Select(Function(i) Math.Pow(10, -10 + i / 2)).ToList
        End Sub

        Private Shared ReadOnly j As NComplex = NComplex.ImaginaryOne
        Private Shared ReadOnly Zero As NComplex = NComplex.Zero
        Private Shared ReadOnly Infinite As New NComplex(Double.PositiveInfinity, 0)

        ''' <summary>Impedance of an (R)(C) slot whose R and C stand at p(i) and p(i + 1).</summary>
        Private Shared Function RC(w As Double, p As Double(), i As Integer) As NComplex
            Return 1 / (1 / p(i) + j * w * p(i + 1))
        End Function

        ''' <summary>
        ''' Model string, parameters, and the five slots ZA, Xi1, Zeta, Xi2, ZB as functions of ω
        ''' and the parameters; the length is the last parameter.
        ''' </summary>
        Private Shared ReadOnly References As (Model As String, Params As Double(), Slots As Func(Of Double, Double(), NComplex()))() = {
            ("Tlmx[(R)(C),(R)(C),(R)(C),(R)(C),(R)(C),Z]", {153.1, 0.00055, 75.7, 0.0000016, 52.4, 0.000037, 69.6, 0.00000017, 133.9, 0.0023, 2.5},
                Function(w, p) {RC(w, p, 0), RC(w, p, 2), RC(w, p, 4), RC(w, p, 6), RC(w, p, 8)}),
            ("Tlmx[inf,(R)(C),(R)(C),0,inf,Z]", {75.7, 0.0000016, 52.4, 0.000037, 2.5},
                Function(w, p) {Infinite, RC(w, p, 0), RC(w, p, 2), Zero, Infinite}),
            ("Tlmx[inf,(R)(C),(R)(C),(R)(C),inf,Z]", {75.7, 0.0000016, 52.4, 0.000037, 69.6, 0.00000017, 2.5},
                Function(w, p) {Infinite, RC(w, p, 0), RC(w, p, 2), RC(w, p, 4), Infinite}),
            ("Tlmx[0,(R)(C),(R)(C),(R)(C),inf,Z]", {75.7, 0.0000016, 52.4, 0.000037, 69.6, 0.00000017, 2.5},
                Function(w, p) {Zero, RC(w, p, 0), RC(w, p, 2), RC(w, p, 4), Infinite}),
            ("Tlmx[inf,(R)(C),(R)(C),(R)(C),0,Z]", {75.7, 0.0000016, 52.4, 0.000037, 69.6, 0.00000017, 2.5},
                Function(w, p) {Infinite, RC(w, p, 0), RC(w, p, 2), RC(w, p, 4), Zero}),
            ("Tlmx[(R)(C),(R)(C),(R)(C),0,(R)(C),Z]", {153.1, 0.00055, 75.7, 0.0000016, 52.4, 0.000037, 133.9, 0.0023, 2.5},
                Function(w, p) {RC(w, p, 0), RC(w, p, 2), RC(w, p, 4), Zero, RC(w, p, 6)})
        }

        Public Function GetTests() As Dictionary(Of String, ElementTestFunctionsMathematica.TestFunction)
            Dim tests As New Dictionary(Of String, ElementTestFunctionsMathematica.TestFunction)
            For Each r In References
                Dim reference = r
                Dim z As Func(Of Double, Double(), NComplex) = Function(w, p) LineImpedance(reference.Slots(w, p), p(p.Length - 1))
                tests.Add(reference.Model, Function(freqs) ElementTestFunctionsMathematica.GetErrors(freqs, reference.Model, reference.Params, z, TestInverse))
            Next
            Return tests
        End Function

        ''' <summary>
        ''' Impedance of the line of length L for a unit current, with
        ''' u = P exp(-kx) + Q exp(-k(L - x)) (k = 1/λ), a form that stays well conditioned at any
        ''' kL. The two boundary conditions fix P and Q; then
        ''' Z = (Xi1 u(0) + Xi2 u(L) + Xi1 Xi2 L) / (Xi1 + Xi2).
        ''' </summary>
        Private Shared Function LineImpedance(slots As NComplex(), L As Double) As NComplex
            Dim za = slots(0), xi1 = slots(1), zeta = slots(2), xi2 = slots(3), zb = slots(4)
            Dim s = xi1 + xi2
            Dim k = NComplex.Sqrt(s / zeta)
            Dim e = NComplex.Exp(-k * L)
            Dim ya = If(Double.IsInfinity(za.Real), Zero, 1 / za)
            Dim yb = If(Double.IsInfinity(zb.Real), Zero, 1 / zb)
            ' x = 0: rail 1 carries the current less the part through ZA (u(0) = 0 for ZA = 0).
            Dim a1, b1, c1 As NComplex
            If za = Zero Then
                a1 = 1 : b1 = e : c1 = 0
            Else
                a1 = s * ya + k : b1 = e * (s * ya - k) : c1 = xi1
            End If
            ' x = L: the rail 1 current flows through ZB (u(L) = 0 for ZB = 0).
            Dim a2, b2, c2 As NComplex
            If zb = Zero Then
                a2 = e : b2 = 1 : c2 = 0
            Else
                a2 = e * (s * yb - k) : b2 = k + s * yb : c2 = xi2
            End If
            Dim det = a1 * b2 - a2 * b1
            Dim P = (c1 * b2 - c2 * b1) / det
            Dim Q = (a1 * c2 - a2 * c1) / det
            Return (xi1 * (P + Q * e) + xi2 * (P * e + Q) + xi1 * xi2 * L) / s
        End Function

    End Class
End Namespace
