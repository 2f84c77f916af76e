' Helpers for element tests. A marker attribute tags test methods. The module supplies a
' relative-tolerance comparison for doubles and NaN/infinity checks on a complex result at a given
' frequency. It also uses reflection to collect the tagged methods into ElementTestObject entries
' bound to one instance.
Imports LanteTix_Shared.ElementTests

Namespace ElementTests

    ''' <summary>
    ''' Defines a method in an element
    ''' that will be used for testing purposes.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Method, AllowMultiple:=False)>
    Public Class TestMethodAttribute
        Inherits Attribute

    End Class

    ' A module that contains
    ' some helper methods used
    ' for the testing of elements.
    Public Module TestingMethodsCommon

        ''' <summary>
        ''' Relative tolerance used by the two-argument DoubleEqual.
        ''' </summary>
        Public Const DoubleEps As Double = 0.00000000000001

        Public Function DoubleEqual(ByVal TrueValue As Double, ByVal TestValue As Double) As Boolean
            ' The exact-equality shortcut also covers both values being 0, which would otherwise
            ' compute 0/0 below.
            If TrueValue = TestValue Then Return True
            Return DoubleEqual(TrueValue, TestValue, DoubleEps)
        End Function

        Public Function DoubleEqual(ByVal TrueValue As Double, ByVal TestValue As Double, ByVal Eps As Double) As Boolean
            If TrueValue = TestValue Then Return True
            ' The difference is taken relative to TrueValue: 100 against 100.5 gives 0.005. If
            ' TrueValue is 0 and TestValue is not, the division yields infinity, so the result is
            ' False.
            Dim diff As Double = System.Math.Abs((TrueValue - TestValue) / TrueValue)
            Return diff < Eps
        End Function

        ''' <summary>
        ''' In this overload i is an exponent, so the messages report the frequency as a power of
        ''' ten.
        ''' </summary>
        Public Sub DefaultAsserts(ByVal impe As quasaNia.telnoVan.ComplexNumbers.Complex, ByVal i As Int32)

            Assert.IsFalse(Double.IsNaN(impe.Real), "Real part is NaN at f=10^" + i.ToString)
            Assert.IsFalse(Double.IsNaN(impe.Imaginary), "Imaginary part is NaN at f=10^" + i.ToString)
            Assert.IsFalse(Double.IsInfinity(impe.Real), "Real part is Inf at f=10^" + i.ToString)
            Assert.IsFalse(Double.IsInfinity(impe.Imaginary), "Imaginary part is Inf at f=10^" + i.ToString)

        End Sub

        Public Sub DefaultAsserts(ByVal impe As quasaNia.telnoVan.ComplexNumbers.Complex, ByVal freq As Double)

            Assert.IsFalse(Double.IsNaN(impe.Real), "Real part is NaN at f=" + freq.ToString)
            Assert.IsFalse(Double.IsNaN(impe.Imaginary), "Imaginary part is NaN at f=" + freq.ToString)
            Assert.IsFalse(Double.IsInfinity(impe.Real), "Real part is Inf at f=" + freq.ToString)
            Assert.IsFalse(Double.IsInfinity(impe.Imaginary), "Imaginary part is Inf at f=" + freq.ToString)

        End Sub

        Public Function GetTestMethods(ByVal methods() As System.Reflection.MethodInfo,
                                       ByVal sourceObj As Object) As IList(Of ElementTestObject)

            Dim ret As New List(Of ElementTestObject)


            For Each m In methods

                ' Passing False means a method counts only if the attribute is declared on it
                ' directly, not on a base method it overrides.
                Dim ca() = m.GetCustomAttributes(GetType(TestMethodAttribute), False)

                If ca IsNot Nothing AndAlso ca.Count > 0 Then
                    'create new testObj
                    Dim eto As New LanteTix_Shared.ElementTests.ElementTestObject
                    eto.Name = m.Name
                    ' Each tagged method must match the ElementTestMethod delegate signature, or
                    ' CreateDelegate throws. The delegate is bound to sourceObj, so it calls the
                    ' method on that instance.
                    eto.Method = m.CreateDelegate(GetType(ElementTestObject.ElementTestMethod), sourceObj)
                    ret.Add(eto)

                End If

            Next

            Return ret
        End Function

    End Module

End Namespace
