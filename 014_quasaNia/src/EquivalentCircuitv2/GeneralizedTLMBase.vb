' Defines the shared behaviour of a generalized transmission-line circuit element made from five
' subchains (ZA, Xi1, Zeta, Xi2, ZB) plus a length parameter L. Parse reads the element's text
' form, builds the five subchains through the chain provider, and returns either a Z-type or a
' T-type subclass with its parameters initialized. Every parameter array joins the subchains'
' entries in the order ZA, Xi1, Zeta, Xi2, ZB, with L always last, so names, values, limits and
' fixed states stay index-aligned. Subclasses supply the impedance formula, the optional type
' suffix and the clone factory, and can use the clamped CoshX and SinhX helpers.
Imports quasaNia.telnoVan.ComplexNumbers
Namespace EquivalentCircuitv2
    Partial Public MustInherit Class GeneralizedTLMBase
        Inherits CircuitElement
        ''' <summary>
        ''' Signature for a function that combines five complex impedances and a length into one
        ''' complex impedance.
        ''' </summary>
        Protected Delegate Function ImpedanceFunctionDelegate(ByVal zp As Complex, ByVal za As Complex, ByVal zb As Complex, ByVal zc As Complex, ByVal zq As Complex, ByVal l As Double) As Complex
        ''' <summary>
        ''' Set once in the constructor and exposed read-only; Abbreviation, the parameter lists,
        ''' Clone and GetTightLimits all read these five subchains.
        ''' </summary>
        Private _pZA As TLMSubchain
        Private _pXi1 As TLMSubchain
        Private _pXi2 As TLMSubchain
        Private _pZeta As TLMSubchain
        Private _pZB As TLMSubchain

        Public ReadOnly Property pZA As TLMSubchain
            Get
                Return _pZA
            End Get
        End Property

        Public ReadOnly Property pXi1 As TLMSubchain
            Get
                Return _pXi1
            End Get
        End Property

        Public ReadOnly Property pXi2 As TLMSubchain
            Get
                Return _pXi2
            End Get
        End Property

        Public ReadOnly Property pZeta As TLMSubchain
            Get
                Return _pZeta
            End Get
        End Property

        Public ReadOnly Property pZB As TLMSubchain
            Get
                Return _pZB
            End Get
        End Property
        Sub New(ByVal pZA As TLMSubchain, ByVal pXi1 As TLMSubchain, ByVal pZeta As TLMSubchain, ByVal pXi2 As TLMSubchain, ByVal pZB As TLMSubchain)
            _pZA = pZA
            _pXi1 = pXi1
            _pZeta = pZeta
            _pXi2 = pXi2
            _pZB = pZB
        End Sub
        ''' <summary>
        ''' Appended as a sixth field of Abbreviation only when it is not null or empty, so an empty
        ''' value gives the five-field form that Parse reads as type Z.
        ''' </summary>
        Protected MustOverride ReadOnly Property TypeArgument As String
        Protected MustOverride Function CalculateImpedance(f As Double, Params() As Double, pIndex As Integer) As Complex
        Protected MustOverride Function CreateCloneObject(ByVal pZA As TLMSubchain, ByVal pXi1 As TLMSubchain, ByVal pZeta As TLMSubchain, ByVal pXi2 As TLMSubchain, ByVal pZB As TLMSubchain) As GeneralizedTLMBase

        Public Overrides ReadOnly Property IsTLM As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property SortIndex As Integer
            Get
                Return 28
            End Get
        End Property

        Public Overrides ReadOnly Property IsUserElement As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property DefinedVariable As String
            Get
                Return "Z"
            End Get
        End Property

        Public Overrides ReadOnly Property Abbreviation As String
            Get
                ' Builds the text that Parse reads back, for example "Tlmx[a,b,c,d,e,T]". The
                ' prefix "Tlmx[" is five characters long, which matches the five characters Parse
                ' removes from the front.
                Dim ret As New System.Text.StringBuilder("Tlmx[")
                ret.Append(Me.pZA.GetRepresentation)
                ret.Append(",")
                ret.Append(Me.pXi1.GetRepresentation)
                ret.Append(",")
                ret.Append(Me.pZeta.GetRepresentation)
                ret.Append(",")
                ret.Append(Me.pXi2.GetRepresentation)
                ret.Append(",")
                ret.Append(Me.pZB.GetRepresentation)
                If Not String.IsNullOrEmpty(Me.TypeArgument) Then
                    ret.Append(",")
                    ret.Append(Me.TypeArgument)
                End If
                ret.Append("]")
                Return ret.ToString
            End Get
        End Property
        Public Overrides ReadOnly Property ParameterCount As Integer
            Get
                ' The subchain counts are added in a different order from the other lists, which
                ' does not change the sum; the trailing +1 is the length parameter L.
                Return Me.pZeta.GetParameterCount + Me.pXi1.GetParameterCount + Me.pXi2.GetParameterCount + Me.pZA.GetParameterCount + Me.pZB.GetParameterCount + 1
            End Get
        End Property
        ''' <summary>
        ''' The order here must match the order of the values, limits and tight limits, because they
        ''' are read by shared index.
        ''' </summary>
        Public Overrides ReadOnly Property StandardParameterNames As String()
            Get
                Dim ret As New List(Of String)
                ret.AddRange(Me.pZA.GetParameterNames)
                ret.AddRange(Me.pXi1.GetParameterNames)
                ret.AddRange(Me.pZeta.GetParameterNames)
                ret.AddRange(Me.pXi2.GetParameterNames)
                ret.AddRange(Me.pZB.GetParameterNames)
                ret.Add("L")
                Return ret.ToArray
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterValues As Double()
            Get
                Dim ret As New List(Of Double)
                ret.AddRange(Me.pZA.GetStandardParameterValues)
                ret.AddRange(Me.pXi1.GetStandardParameterValues)
                ret.AddRange(Me.pZeta.GetStandardParameterValues)
                ret.AddRange(Me.pXi2.GetStandardParameterValues)
                ret.AddRange(Me.pZB.GetStandardParameterValues)
                ' L defaults to 1.
                ret.Add(1.0R)
                Return ret.ToArray
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterLowerLimits As Double()
            Get
                Dim ret As New List(Of Double)
                ret.AddRange(Me.pZA.GetStandardParameterLowerLimits)
                ret.AddRange(Me.pXi1.GetStandardParameterLowerLimits)
                ret.AddRange(Me.pZeta.GetStandardParameterLowerLimits)
                ret.AddRange(Me.pXi2.GetStandardParameterLowerLimits)
                ret.AddRange(Me.pZB.GetStandardParameterLowerLimits)
                ' L may range from 1e-15 to 1e15 by default.
                ret.Add(1.0E-15)
                Return ret.ToArray
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterUpperLimits As Double()
            Get
                Dim ret As New List(Of Double)
                ret.AddRange(Me.pZA.GetStandardParameterUpperLimits)
                ret.AddRange(Me.pXi1.GetStandardParameterUpperLimits)
                ret.AddRange(Me.pZeta.GetStandardParameterUpperLimits)
                ret.AddRange(Me.pXi2.GetStandardParameterUpperLimits)
                ret.AddRange(Me.pZB.GetStandardParameterUpperLimits)
                ret.Add(1.0E+15)
                Return ret.ToArray
            End Get
        End Property
        Public Overrides ReadOnly Property StandardParameterFixedStates As Boolean()
            Get
                ' ParameterCount includes L, so the loop adds nC-1 free flags and L alone is
                ' fixed. For example, with subchains of 2 parameters each, nC = 11, which gives 10
                ' False entries followed by a single True.
                Dim nC As Integer = Me.ParameterCount
                Dim ret As New List(Of Boolean)
                For i As Integer = 0 To nC - 2
                    ret.Add(False)
                Next
                ret.Add(True)
                Return ret.ToArray
            End Get
        End Property
        Public Shared Function Parse(ByVal provider As clsChainProvider, s As String) As GeneralizedTLMBase
            ' Drops the first five characters and the last one and splits the rest on commas.
            ' Inputs shorter than six characters make Substring throw instead of returning
            ' Nothing.
            Dim [cStr] As String() = s.Substring(5, s.Length - 6).Split(","c)
            ' Exactly five subchain fields, or five plus a type, are accepted; any empty field
            ' makes the string invalid.
            If [cStr].Count < 5 OrElse [cStr].Count > 6 OrElse [cStr].Any(Function(x) String.IsNullOrEmpty(x)) Then Return Nothing
            Dim pZASTR As String = [cStr](0)
            Dim pXi1STR As String = [cStr](1)
            Dim pZetaSTR As String = [cStr](2)
            Dim pXi2STR As String = [cStr](3)
            Dim pZBSTR As String = [cStr](4)
            ' Without a sixth field the type defaults to Z. typeDefined records whether it was
            ' written explicitly and is passed only to the Z-type constructor.
            Dim type As String = "Z"
            Dim typeDefined As Boolean = False
            If [cStr].Count = 6 Then
                type = [cStr](5).Trim
                typeDefined = True
            End If

            If Not (type = "Z" OrElse type = "T") Then
                Return Nothing
            ElseIf pZetaSTR = "0" OrElse pZetaSTR = "inf" Then
                Return Nothing
            Else
                Dim pZA As New TLMSubchain("ZA", pZASTR, provider)
                Dim pXi1 As New TLMSubchain("Xi1", pXi1STR, provider)
                Dim pZeta As New TLMSubchain("Zeta", pZetaSTR, provider)
                Dim pXi2 As New TLMSubchain("Xi2", pXi2STR, provider)
                Dim pZB As New TLMSubchain("ZB", pZBSTR, provider)

                ' If the provider could not resolve any one of the five strings, leaving its
                ' SubChain as Nothing, the whole parse fails. The non-short-circuit And evaluates
                ' every check, which has no side effects here.
                If Not (pZA.SubChain IsNot Nothing And pXi1.SubChain IsNot Nothing And pZeta.SubChain IsNot Nothing And pXi2.SubChain IsNot Nothing And pZB.SubChain IsNot Nothing) Then Return Nothing
                If type = "Z" Then
                    Dim ret_z As New GeneralizedTLM_ZType(pZA, pXi1, pZeta, pXi2, pZB, typeDefined)
                    ' InitializeParameters is called before the element is returned; Clone relies
                    ' on the same call before it copies into the new element's arrays.
                    ret_z.InitializeParameters()
                    Return ret_z
                ElseIf type = "T" Then
                    Dim ret_t As New GeneralizedTLM_TType(pZA, pXi1, pZeta, pXi2, pZB)
                    ret_t.InitializeParameters()
                    Return ret_t
                Else
                    Return Nothing
                End If
            End If

        End Function

        Public Overrides Function Impedance(ByVal Frequency As Double, ByVal Parameters() As Double, pIndex As Integer) As Complex
            ' All impedance work is delegated to the subclass with the same frequency, parameter
            ' array and start index.
            Return CalculateImpedance(Frequency, Parameters, pIndex)
        End Function
        Public Overrides Function Clone() As Object
            ' The clone is built from this element's own subchain references.
            Dim cir As GeneralizedTLMBase = Me.CreateCloneObject(Me.pZA, Me.pXi1, Me.pZeta, Me.pXi2, Me.pZB)
            cir.InitializeParameters()
            ' Current names, values, limits and fixed states overwrite the freshly initialized
            ' defaults. CopyTo requires each destination array to be at least as long as its
            ' source.
            If Me.ParameterNames IsNot Nothing Then Me.ParameterNames.CopyTo(cir.ParameterNames, 0)
            If Me.ParameterValues IsNot Nothing Then Me.ParameterValues.CopyTo(cir.ParameterValues, 0)
            If Me.LowerLimits IsNot Nothing Then Me.LowerLimits.CopyTo(cir.LowerLimits, 0)
            If Me.UpperLimits IsNot Nothing Then Me.UpperLimits.CopyTo(cir.UpperLimits, 0)
            If Me.FixedStates IsNot Nothing Then Me.FixedStates.CopyTo(cir.FixedStates, 0)
            Return cir
        End Function

        Public Overrides Function GetTightLimits(Spectrum As ImpedanceSpectrum) As Double()()
            Dim ll As New List(Of Double)
            Dim ul As New List(Of Double)
            ' Lower and upper limits are gathered separately in subchain order. A subchain that
            ' returns Nothing adds no entries to either list.
            For Each sc As TLMSubchain In New TLMSubchain() {Me.pZA, Me.pXi1, Me.pZeta, Me.pXi2, Me.pZB}
                Dim tightlimits As Double()() = sc.GetTightLimits(Spectrum)
                If tightlimits IsNot Nothing Then
                    ll.AddRange(tightlimits(0))
                    ul.AddRange(tightlimits(1))
                End If
            Next
            ' L gets a fixed tight range of 1e-10 to 1e10, appended last to match the parameter
            ' order.
            ll.Add(0.0000000001)
            ul.Add(10000000000.0R)
            ' Index 0 holds the lower limits and index 1 holds the upper limits.
            Return New Double()() {ll.ToArray, ul.ToArray}
        End Function
        Protected Shared Function CoshX(c As Complex) As Complex
            ' Computes e^c as e^x(cos y + i sin y), then (e^c + e^-c)/2, using 1/e^c for e^-c. For
            ' example, c = 0 gives 1 + 1 = 2, halved to 1.
            Dim exX As Double = Math.Exp(c.Real)
            Dim exmiX As Complex = New Complex(exX * Math.Cos(c.Imaginary), exX * Math.Sin(c.Imaginary))
            Dim res As Complex = exmiX + 1.0R / exmiX
            Return New Complex(LimitResult(res.Real * 0.5), LimitResult(res.Imaginary * 0.5))
        End Function
        Protected Shared Function SinhX(c As Complex) As Complex
            ' Same construction as CoshX with a difference instead of a sum, (e^c - e^-c)/2. For
            ' example, c = 0 gives 1 - 1 = 0.
            Dim exX As Double = Math.Exp(c.Real)
            Dim exmiX As Complex = New Complex(exX * Math.Cos(c.Imaginary), exX * Math.Sin(c.Imaginary))
            Dim res As Complex = exmiX - 1.0R / exmiX
            Return New Complex(LimitResult(res.Real * 0.5), LimitResult(res.Imaginary * 0.5))
        End Function
        ''' <summary>
        ''' Clamps overflowing results to ±1e100 so that huge real parts of c give finite values; a
        ''' NaN input matches neither branch and is returned unchanged.
        ''' </summary>
        Private Shared Function LimitResult(d As Double) As Double
            If Double.IsPositiveInfinity(d) OrElse d > 1.0E+100 Then
                Return 1.0E+100
            ElseIf Double.IsNegativeInfinity(d) OrElse d < -1.0E+100 Then
                Return -1.0E+100
            Else
                Return d
            End If
        End Function
    End Class
End Namespace
