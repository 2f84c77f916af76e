Imports System.Reflection
Imports quasaNia.EquivalentCircuitv2

Namespace ElementTests
    ''' <summary>
    ''' Unit tests of the circuit elements with their standard parameter values: impedance and
    ''' inverse impedance must be finite numbers from 1e-10 Hz to 1e10 Hz.
    ''' </summary>
    Public Class DefaultParameterElementTests3_0_10_21

        Public Function GetAllTests() As List(Of ElementTestObject)
            Return TestingMethodsCommon.GetTestMethods(GetType(DefaultParameterElementTests3_0_10_21).GetMethods(BindingFlags.Public Or BindingFlags.Instance), Me).ToList
        End Function

        ''' <summary>
        ''' Checks one element, created by its abbreviation, at f = 10^i for i = -10 to 10.
        ''' </summary>
        Private Shared Sub TestElement(abbreviation As String)
            Dim element = New clsChainProvider().ChainFromString(abbreviation).ElementList(0)
            Assert.IsTrue(element.Abbreviation = abbreviation, "No element " & abbreviation)
            Dim p = element.StandardParameterValues
            For i = -10 To 10
                DefaultAsserts(element.Impedance(Math.Pow(10, i), p, 0), i)
                DefaultAsserts(element.InverseImpedance(Math.Pow(10, i), p, 0), i)
            Next
        End Sub

        <TestMethod> Public Sub Resistor()
            TestElement("R")
        End Sub

        <TestMethod> Public Sub Capacitor()
            TestElement("C")
        End Sub

        <TestMethod> Public Sub Inductor()
            TestElement("I")
        End Sub

        <TestMethod> Public Sub ConstantPhaseElement()
            TestElement("P")
        End Sub

        <TestMethod> Public Sub Warburg()
            TestElement("W")
        End Sub

        <TestMethod> Public Sub WarburgOpen()
            TestElement("Wo")
        End Sub

        <TestMethod> Public Sub WarburgShort()
            TestElement("Ws")
        End Sub

        <TestMethod> Public Sub Zarc()
            TestElement("Zarc")
        End Sub

        <TestMethod> Public Sub ColeCole()
            TestElement("Co")
        End Sub

        <TestMethod> Public Sub ColeDavidson()
            TestElement("Cd")
        End Sub

        <TestMethod> Public Sub HavriliakNegami()
            TestElement("Hv")
        End Sub

        <TestMethod> Public Sub Gerischer()
            TestElement("G")
        End Sub

        <TestMethod> Public Sub Sigma()
            TestElement("Sig")
        End Sub

        <TestMethod> Public Sub NonIdealInductor()
            TestElement("In#")
        End Sub

    End Class
End Namespace
