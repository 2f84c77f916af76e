' Solves the capacitance-type DRT problem on top of DRTCalculatorBase, using
' CapacitanceMatrixAssembly to build the matrices. The solution vector is laid out as optional L,
' an optional capacitance slot, R, then the gamma values. GetAlgLibInput, GetSolverDetails and
' GetGammaOnlyResultVector must agree on this layout, which is set by the FitInductivity and
' FitCapacitance flags.
Imports quasaNia.telnoVan.MatrixOperations
Imports quasaNia.telnoVan.Impedance.DRTv2.Discretization

Namespace telnoVan.Impedance.DRTv2.Solvers.Capacitance
    Friend Class CapacitanceDRTSolver
        Inherits DRTCalculatorBase

        Public Sub New(input As DRTInputData, settings As DRTSettings)
            MyBase.New(input, settings)
        End Sub

        ''' <summary>
        ''' Example: with both flags set, L = v(0), C = 1/v(1) and R = v(2); with neither set, L and
        ''' C are NaN and R = v(0).
        ''' </summary>
        Protected Overrides Function GetSolverDetails(minimum As Double, resultVector As Double(), lambdaDetails As LambdaDetails) As DRTResultSolverDetails

            Dim L As Double = If(Settings.FitInductivity, resultVector(0), Double.NaN)
            ' The slot after L holds the reciprocal of the capacitance, then comes R. When
            ' capacitance is not fitted, the NaN passes through 1/NaN unchanged.
            Dim cIndex As Integer = If(Settings.FitInductivity, 1, 0)
            Dim C As Double = 1 / If(Settings.FitCapacitance, resultVector(cIndex), Double.NaN)
            Dim rpol As Double = resultVector(cIndex + If(Settings.FitCapacitance, 1, 0))

            Return New DRTResultSolverDetails(minimum, rpol, L, C, lambdaDetails)
        End Function

        ''' <summary>
        ''' Every unknown starts with bndl = 1, defub = 1, deflb = 0 (or −∞ when negative gammas are
        ''' allowed) and bndu = +∞. The L slot, then the capacitance slot, get their estimate in
        ''' bndl and defub. The arrays are passed in the order bndl, defub, deflb, bndu.
        ''' </summary>
        Protected Overrides Function GetAlgLibInput(H As Matrix, c As Matrix, cancel As System.Threading.CancellationToken) As AlgLibSolverInput

            Dim bndl(H.Rows - 1) As Double
            Dim bndu(H.Rows - 1) As Double
            Dim deflb(H.Rows - 1) As Double
            Dim defub(H.Rows - 1) As Double


            Dim gammaMinimum As Double = If(Settings.AllowNegativeGammas, Double.NegativeInfinity, 0)

            For i As Integer = 0 To bndl.Count - 1
                bndl(i) = 1
                deflb(i) = gammaMinimum
                bndu(i) = Double.PositiveInfinity
                defub(i) = 1
            Next

            Dim startIndex As Integer = 0
            If Settings.FitInductivity Then
                Dim L0 As Double = GetApproximateL(Data.ProcessedData)
                ' A NaN estimate becomes 0, so no NaN reaches the arrays.
                If Double.IsNaN(L0) Then
                    L0 = 0
                End If

                bndl(startIndex) = L0
                defub(startIndex) = L0
                ' Mirrors the slot order read back in GetSolverDetails: the capacitance entry
                ' lands at index 1 when L is fitted, otherwise at index 0.
                startIndex += 1
            End If

            If Settings.FitCapacitance Then
                Dim C0 As Double = GetApproximateC(Data.ProcessedData)

                If Double.IsNaN(C0) Then
                    C0 = 0
                End If

                bndl(startIndex) = C0
                defub(startIndex) = C0
                startIndex += 1
            End If

            Return New AlgLibSolverInput(bndl, defub, deflb, bndu)
        End Function

        Protected Overrides Function GetGammaOnlyResultVector(resultVector() As Double) As IList(Of Double)

            ' Starts at 1 for the R slot, so with both flags set the gammas begin at index 3,
            ' right after R at index 2.
            Dim offset As Integer = 1
            If Settings.FitInductivity Then
                offset += 1
            End If

            If Settings.FitCapacitance Then
                offset += 1
            End If

            Return resultVector.Skip(offset).ToList()
        End Function

        Protected Overrides Function GetMatrixAssembly() As IMatrixAssembly
            Return New CapacitanceMatrixAssembly()
        End Function
    End Class

End Namespace
