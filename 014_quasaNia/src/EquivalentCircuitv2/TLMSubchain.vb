' Wraps one branch of a transmission-line model as a sub-chain built from a model string. The
' special strings "inf" and "0" mark an open or shorted branch instead of a real circuit. The
' constructor fixes Status once and every other method branches on it. Normal forwards to the
' parsed chain, while Infinite and Zero give a fixed resistance and report no parameters or
' limits.
Namespace EquivalentCircuitv2

Public Class TLMSubchain
    Public ReadOnly Property SubChain As Chain
    Public ReadOnly Property Status As ParamStatus
    Public ReadOnly Property Name As String

    ''' <summary>
    ''' Infinite and Zero still parse "R", so SubChain is set, but every method checks Status first
    ''' and never uses that chain.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal partialModel As String, ByVal prov As clsChainProvider)
        Me._Name = name
        If partialModel = "inf" Then
            Me._SubChain = prov.ChainFromString("R")
            Me._Status = ParamStatus.Infinite
        ElseIf partialModel = "0" Then
            Me._SubChain = prov.ChainFromString("R")
            Me._Status = ParamStatus.Zero
        Else
            Me._SubChain = prov.ChainFromString(partialModel)
            Me._Status = ParamStatus.Normal
        End If
    End Sub

    ''' <summary>
    ''' Returns text the constructor accepts again: "inf" and "0" map back to the same Status. "/"
    ''' is returned only when SubChain is Nothing.
    ''' </summary>
    Public Function GetRepresentation() As String
        If Me.SubChain Is Nothing Then
            Return "/"
        Else
            If Me.Status = ParamStatus.Normal Then
                Return Me.SubChain.ToString
            ElseIf Me.Status = ParamStatus.Infinite Then
                Return "inf"
            Else
                Return "0"
            End If
        End If
    End Function

    ''' <summary>
    ''' pIndex is the offset of this branch's first value in the shared parameter array and is
    ''' passed to the chain. The values 1e50 and 1e-50 ohms model an open and a short with finite
    ''' numbers.
    ''' </summary>
    Public Function GetImpedance(ByVal f As Double, ByVal parameters As Double(), ByVal pIndex As Integer) As quasaNia.telnoVan.ComplexNumbers.Complex
        If Me.Status = ParamStatus.Normal Then
            Return Me.SubChain.Impedance(f, parameters, pIndex)
        ElseIf Me.Status = ParamStatus.Infinite Then
            Return New quasaNia.telnoVan.ComplexNumbers.Complex(1.0E+50, 0)
        Else
            Return New quasaNia.telnoVan.ComplexNumbers.Complex(1.0E-50, 0)
        End If
    End Function

    ''' <summary>
    ''' Non-Normal branches report zero, which matches the empty name, value and limit lists below.
    ''' </summary>
    Public Function GetParameterCount() As Integer
        If Me.Status = ParamStatus.Normal Then
            If Me.SubChain Is Nothing Then
                Return 0
            Else
                Return Me.SubChain.GetParameterValues.Count
            End If
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Names are flattened element by element in GetAllElements order and prefixed with Name. For
    ''' example, Name "Z1" and the element name "In# L" give "Z1 In# L". The query is deferred and
    ''' runs again on each enumeration.
    ''' </summary>
    Public Function GetParameterNames() As IEnumerable(Of String)
        If Me.Status = ParamStatus.Normal Then
            If Me.SubChain Is Nothing Then
                Return New List(Of String)()
            Else
                Return (
                       From ele As CircuitElement In Me.SubChain.GetAllElements
                       From paramName As String In ele.ParameterNames
                       Select Me.Name & " " & paramName)
            End If
        Else
            Return New List(Of String)()
        End If

    End Function

    ''' <summary>
    ''' Values follow the same element order as the names, so position i in each sequence refers to
    ''' the same parameter.
    ''' </summary>
    Public Function GetStandardParameterValues() As IEnumerable(Of Double)
        If Me.Status = ParamStatus.Normal Then
            If Me.SubChain Is Nothing Then
                Return New List(Of Double)()
            Else
                Return (From ele As CircuitElement In Me.SubChain.GetAllElements
                       From value As Double In ele.StandardParameterValues
                       Select value)
            End If
        Else
            Return New List(Of Double)()
        End If
    End Function

    Public Function GetStandardParameterLowerLimits() As IEnumerable(Of Double)
        If Me.Status = ParamStatus.Normal Then
            If Me.SubChain Is Nothing Then
                Return New List(Of Double)()
            Else
                Return (From ele As CircuitElement In Me.SubChain.GetAllElements
                       From value As Double In ele.StandardParameterLowerLimits
                       Select value)
            End If
        Else
            Return New List(Of Double)()
        End If
    End Function

    Public Function GetStandardParameterUpperLimits() As IEnumerable(Of Double)
        If Me.Status = ParamStatus.Normal Then
            If Me.SubChain Is Nothing Then
                Return New List(Of Double)()
            Else
                Return (From ele As CircuitElement In Me.SubChain.GetAllElements
                       From value As Double In ele.StandardParameterUpperLimits
                       Select value)
            End If
        Else
            Return New List(Of Double)()
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing rather than an empty array for non-Normal branches or a missing chain, so
    ''' callers must check the result before indexing it.
    ''' </summary>
    Public Function GetTightLimits(ByVal Spectrum As ImpedanceSpectrum) As Double()()
        If Me.Status = ParamStatus.Normal Then
            If Me.SubChain Is Nothing Then
                Return Nothing
            Else
                Return Me.SubChain.GetTightLimits(Spectrum)
            End If
        Else
            Return Nothing
        End If
    End Function

End Class
End Namespace
