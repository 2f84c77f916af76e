Imports quasaNia.telnoVan.ComplexNumbers

Namespace EquivalentCircuitv2

    ''' <summary>
    ''' Parallel chain holding exactly one element; it delegates to the element directly instead of
    ''' summing admittances.
    ''' </summary>
    Public Class clsParallelChainSingleElement
        Inherits clsParallelChain

        Private ReadOnly elementParamCount As Int32
        Private ReadOnly element As CircuitElement

        Public Sub New(element As CircuitElement)
            MyBase.New(New CircuitElement() {element}, New List(Of Chain)())
            Me.element = element
            ' The count is captured once, so a later change to the element's ParameterCount would
            ' not be seen.
            elementParamCount = element.ParameterCount
        End Sub

        Friend Overrides Function ImpedanceRecursive(Frequency As Double, Params() As Double, ByRef PCount As Integer) As Complex
            Dim ret As Complex = element.Impedance(Frequency, Params, PCount)
            ' The element is handed the current offset; advancing it afterwards makes the next
            ' chain start at the following parameter.
            PCount += elementParamCount
            Return ret
        End Function

        Friend Overrides Function InverseImpedanceRecursive(Frequency As Double, Params() As Double, ByRef PCount As Integer) As Complex
            Dim ret As Complex = element.InverseImpedance(Frequency, Params, PCount)
            PCount += elementParamCount
            Return ret
        End Function
    End Class

    ''' <summary>
    ''' Parallel chain of sub-chains only; their admittances are summed.
    ''' </summary>
    Public Class clsParallelChainChainsOnly
        Inherits clsParallelChain

        Private ReadOnly nItems As Integer

        Public Sub New(subChains As IReadOnlyList(Of Chain))
            MyBase.New(New List(Of CircuitElement)(), subChains)
            ' The loop bound is captured here, so sub-chains added to the list afterwards are not
            ' evaluated.
            nItems = subChains.Count
        End Sub

        Friend Overrides Function ImpedanceRecursive(Frequency As Double, Params() As Double, ByRef PCount As Integer) As Complex
            Dim sum_re As Double = 0 'result will be real part
            Dim sum_im As Double = 0 'result will be imaginary part

            For i = 0 To nItems - 1
                ' Sub-chains advance PCount themselves through ByRef, so it is not incremented
                ' here. Parameters are consumed in list order.
                Dim eli As Complex = SubChains(i).InverseImpedanceRecursive(Frequency, Params, PCount)
                sum_re += eli.Real                     'parallel: *real* part of (inverse) impedance is sum of inverse impedances,
                sum_im += eli.Imaginary                'parallel: *imaginary* part of (inverse) impedance is sum too,
            Next i

            ' With nItems = 0 this inverts a zero sum. Example: two 100 Ohm branches give 0.01 +
            ' 0.01 = 0.02 S, and 1/0.02 = 50 Ohm.
            Return 1.0 / New Complex(sum_re, sum_im)   'parallel: calculate inverse impedance
        End Function

        Friend Overrides Function InverseImpedanceRecursive(Frequency As Double, Params() As Double, ByRef PCount As Integer) As Complex
            Dim sum_re As Double = 0 'result will be real part
            Dim sum_im As Double = 0 'result will be imaginary part

            For i = 0 To nItems - 1
                Dim eli As Complex = SubChains(i).InverseImpedanceRecursive(Frequency, Params, PCount)
                sum_re += eli.Real                     'parallel: *real* part of (inverse) impedance is sum of inverse impedances,
                sum_im += eli.Imaginary                'parallel: *imaginary* part of (inverse) impedance is sum too,
            Next i

            ' Returned uninverted, so a parallel parent can add it to its own admittance sum
            ' without inverting twice.
            Return New Complex(sum_re, sum_im)         'parallel: return inverse impedance
        End Function
    End Class

    Public Class clsParallelChainElementsOnly
        Inherits clsParallelChain

        Private ReadOnly nItems As Integer

        Public Sub New(elements As IReadOnlyList(Of CircuitElement))
            MyBase.New(elements, New List(Of Chain)())
            nItems = elements.Count
        End Sub

        Friend Overrides Function ImpedanceRecursive(Frequency As Double, Params() As Double, ByRef PCount As Integer) As Complex
            Dim sum_re As Double = 0 'result will be real part
            Dim sum_im As Double = 0 'result will be imaginary part

            For i = 0 To nItems - 1
                Dim item As CircuitElement = ElementList(i)
                Dim eli As Complex = item.InverseImpedance(Frequency, Params, PCount)
                sum_re += eli.Real                     'parallel: *real* part of (inverse) impedance is sum of inverse impedances,
                sum_im += eli.Imaginary                'parallel: *imaginary* part of (inverse) impedance is sum too,
                ' Moves the offset past this element's parameters, so each element takes the next
                ' consecutive slice of Params.
                PCount += item.ParameterCount
            Next i

            Return 1.0 / New Complex(sum_re, sum_im)   'parallel: calculate inverse impedance
        End Function

        Friend Overrides Function InverseImpedanceRecursive(Frequency As Double, Params() As Double, ByRef PCount As Integer) As Complex
            Dim sum_re As Double = 0 'result will be real part
            Dim sum_im As Double = 0 'result will be imaginary part

            For i = 0 To nItems - 1
                Dim item As CircuitElement = ElementList(i)
                Dim eli As Complex = item.InverseImpedance(Frequency, Params, PCount)
                sum_re += eli.Real                     'parallel: *real* part of (inverse) impedance is sum of inverse impedances,
                sum_im += eli.Imaginary                'parallel: *imaginary* part of (inverse) impedance is sum too,
                PCount += item.ParameterCount
            Next i

            Return New Complex(sum_re, sum_im)         'parallel: return inverse impedance
        End Function
    End Class

    ''' <summary>
    ''' Serial chain of elements only; impedances add directly.
    ''' </summary>
    Public Class clsSerialChainElementsOnly
        Inherits clsSerialChain

        Private ReadOnly nItems As Integer

        Public Sub New(elements As IReadOnlyList(Of CircuitElement))
            MyBase.New(elements, New List(Of Chain)())
            nItems = elements.Count
        End Sub

        Friend Overrides Function ImpedanceRecursive(Frequency As Double, Params() As Double, ByRef PCount As Integer) As Complex
            Dim sum_re As Double = 0 'result will be real part
            Dim sum_im As Double = 0 'result will be imaginary part

            For i = 0 To nItems - 1
                Dim item As CircuitElement = ElementList(i)
                Dim zi As Complex = item.Impedance(Frequency, Params, PCount)
                sum_re += zi.Real                  'serial: *real* part of impedance is sum of impedances,
                sum_im += zi.Imaginary             'serial: *imaginary* part of impedance is sum too,
                PCount += item.ParameterCount
            Next i

            ' Example: 100 Ohm plus (0 - 50j) Ohm gives (100 - 50j) Ohm.
            Return New Complex(sum_re, sum_im)     'serial: just sum up real and imaginary parts
        End Function

        Friend Overrides Function InverseImpedanceRecursive(Frequency As Double, Params() As Double, ByRef PCount As Integer) As Complex
            Dim sum_re As Double = 0 'result will be real part
            Dim sum_im As Double = 0 'result will be imaginary part

            For i = 0 To nItems - 1
                Dim item As CircuitElement = ElementList(i)
                Dim zi As Complex = item.Impedance(Frequency, Params, PCount)
                sum_re += zi.Real                  'serial: *real* part of impedance is sum of impedances,
                sum_im += zi.Imaginary             'serial: *imaginary* part of impedance is sum too,
                PCount += item.ParameterCount
            Next i

            ' Example: a sum of (100 - 50j) Ohm inverts to (0.008 + 0.004j) S.
            Return 1.0 / New Complex(sum_re, sum_im) 'serial: calculate inverse impedance
        End Function
    End Class

    ''' <summary>
    ''' Serial chain holding exactly one element; its result equals the element's own value.
    ''' </summary>
    Public Class clsSerialChainSingleElement
        Inherits clsSerialChain

        Private ReadOnly elementParamCount As Int32
        Private ReadOnly element As CircuitElement

        Public Sub New(element As CircuitElement)
            MyBase.New(New CircuitElement() {element}, New List(Of Chain)())
            Me.element = element
            elementParamCount = element.ParameterCount
        End Sub

        Friend Overrides Function ImpedanceRecursive(Frequency As Double, Params() As Double, ByRef PCount As Integer) As Complex
            Dim ret As Complex = element.Impedance(Frequency, Params, PCount)
            PCount += elementParamCount
            Return ret
        End Function

        Friend Overrides Function InverseImpedanceRecursive(Frequency As Double, Params() As Double, ByRef PCount As Integer) As Complex
            Dim ret As Complex = element.InverseImpedance(Frequency, Params, PCount)
            PCount += elementParamCount
            Return ret
        End Function
    End Class

    Public Class clsSerialChainChainsOnly
        Inherits clsSerialChain

        Private ReadOnly nItems As Integer

        Public Sub New(subChains As IReadOnlyList(Of Chain))
            MyBase.New(New List(Of CircuitElement)(), subChains)
            nItems = subChains.Count
        End Sub

        Friend Overrides Function ImpedanceRecursive(Frequency As Double, Params() As Double, ByRef PCount As Integer) As Complex
            Dim sum_re As Double = 0 'result will be real part
            Dim sum_im As Double = 0 'result will be imaginary part


            For i = 0 To nItems - 1
                ' A serial chain sums impedances, so sub-chains are asked for ImpedanceRecursive.
                ' The parallel variant asks them for InverseImpedanceRecursive instead.
                Dim eli As Complex = SubChains(i).ImpedanceRecursive(Frequency, Params, PCount)
                sum_re += eli.Real                  'serial: *real* part of impedance is sum of impedances,
                sum_im += eli.Imaginary             'serial: *imaginary* part of impedance is sum too,
            Next i

            Return New Complex(sum_re, sum_im)     'serial: just sum up real and imaginary parts
        End Function

        Friend Overrides Function InverseImpedanceRecursive(Frequency As Double, Params() As Double, ByRef PCount As Integer) As Complex
            Dim sum_re As Double = 0 'result will be real part
            Dim sum_im As Double = 0 'result will be imaginary part

            For i = 0 To nItems - 1
                Dim eli As Complex = SubChains(i).ImpedanceRecursive(Frequency, Params, PCount)
                sum_re += eli.Real                  'serial: *real* part of impedance is sum of impedances,
                sum_im += eli.Imaginary             'serial: *imaginary* part of impedance is sum too,
            Next i

            Return 1.0 / New Complex(sum_re, sum_im) 'serial: calculate inverse impedance
        End Function
    End Class

    ''' <summary>
    ''' Returns 0 from both methods and leaves PCount unchanged, so it consumes no parameters and
    ''' adds nothing when summed by a parent.
    ''' </summary>
    Public Class clsParallelChainZero
        Inherits clsParallelChain

        Public Sub New()
            MyBase.New(New List(Of CircuitElement)(), New List(Of Chain)())
        End Sub

        Friend Overrides Function ImpedanceRecursive(Frequency As Double, Params() As Double, ByRef PCount As Integer) As Complex
            Return New Complex(0.0, 0.0)
        End Function

        Friend Overrides Function InverseImpedanceRecursive(Frequency As Double, Params() As Double, ByRef PCount As Integer) As Complex
            Return New Complex(0.0, 0.0)
        End Function
    End Class

    ''' <summary>
    ''' Serial counterpart of clsParallelChainZero, with the same zero results and no parameter use.
    ''' </summary>
    Public Class clsSerialChainZero
        Inherits clsSerialChain

        Public Sub New()
            MyBase.New(New List(Of CircuitElement)(), New List(Of Chain)())
        End Sub

        Friend Overrides Function ImpedanceRecursive(Frequency As Double, Params() As Double, ByRef PCount As Integer) As Complex
            Return New Complex(0.0, 0.0)
        End Function

        Friend Overrides Function InverseImpedanceRecursive(Frequency As Double, Params() As Double, ByRef PCount As Integer) As Complex
            Return New Complex(0.0, 0.0)
        End Function
    End Class

End Namespace
