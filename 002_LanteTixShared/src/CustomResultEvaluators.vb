Imports quasaNia

''' <summary>
''' Fits the straight line ln(y) = ln(A) - (EA/R)·(1/T) with T = x + 273.15 and R = 8.3144621
''' J/(mol·K). EA is in J/mol.
''' </summary>
Public Class ArrheniusLinearCelsius
    Inherits LanteTix_SDK.Plugins.LanteTixPlugin_ResultEvaluator

    ''' <summary>
    ''' Name of the result evaluator
    ''' </summary>
    ''' <returns></returns>
    Public Overrides ReadOnly Property Name As String = "Arrhenius (Linear, Celsius)"

    ''' <summary>
    ''' Gives a short description on what this evaluator is doing.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides ReadOnly Property Description As String = "Fits the data to an Arrhenius behavior in linearized form. X should be T [°C], Y should be Value, where value is e.g. a conductivity. DO NOT recalculate manually to 1/T and ln(y)!"

    ''' <summary>
    ''' Gives the mathematic formula.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides ReadOnly Property Formula As String = "ln(y) = Ln(A) - 1/(x+273.15) * EA / R"

    ''' <summary>
    ''' Converts EA from J/mol to eV per particle by dividing by Avogadro's number and the
    ''' elementary charge. Example: 50000 / 6.022e23 / 1.602e-19 ≈ 0.518 eV.
    ''' </summary>
    Public Overrides Function GetFurtherEvaluations(ByVal ResultParameters() As Double, ByVal ResultErrors() As Double) As System.Collections.Generic.Dictionary(Of String, String)
        Return New Dictionary(Of String, String) From {
            {"E_Activation [eV]", (ResultParameters(0) / 6.022E+23 / 1.602E-19).ToString}
        }
    End Function

    ''' <summary>
    ''' Returns a list of initial values for the parameters.
    ''' </summary>
    ''' <param name="XValues">X values</param>
    ''' <param name="YValues">Y values</param>
    ''' <returns></returns>
    Public Overrides Function GetInitialValues(ByVal XValues() As Double, ByVal YValues() As Double) As Double()
        ' ToArray builds fresh arrays, so GetRegression receives copies, not the caller's arrays.
        Dim YData As Double() = (From y As Double In YValues Select y).ToArray
        Dim XData As Double() = (From x As Double In XValues Select x).ToArray

        Dim Yreg() As Double = Nothing
        ' Below, Yreg(0) is used as the slope and Yreg(1) as the intercept of the line through (X,
        ' Y).
        Quasania.telnoVan.Fitting.LinearRegression.GetRegression(New Double()() {XData, YData}, Yreg)

        ' The slope equals -EA/R, so EA = -slope·R. Example: a slope of -6000 K gives EA ≈ 49887
        ' J/mol, about 0.517 eV.
        Dim EA As Double = -Yreg(0) * 8.3144621
        ' The intercept is ln(A), so Exp returns the pre-exponential factor on the y scale.
        Dim A As Double = Math.Exp(Yreg(1))
        Return New Double() {EA, A}
    End Function

    ''' <summary>
    ''' Returns a list of parameter names.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function GetParameterNames() As List(Of String)
        Return {"E_Activation", "Pre-exp. Fac."}.ToList
    End Function

    ''' <summary>
    ''' Sort index, used to create groups. Function groups are offered by LanteTix internally.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides ReadOnly Property SortIndex As Integer = 5

    ''' <summary>
    ''' Evaluates the Y value at a given X value, based on the bestfit parameters. Used internally to create the curves.
    ''' </summary>
    ''' <param name="X"></param>
    ''' <param name="Parameters">EA,A</param>
    ''' <returns></returns>
    Public Overrides Function XYFunction(ByVal X As Double, ByVal Parameters() As Double) As Double
        ' X here is 1/T after PreTransformXValue and the result is ln(y), so the curve is a
        ' straight line in these coordinates. Example: EA 49887 and A 1 at X = 1/300 give -20.
        Return Math.Log(Parameters(1)) - Parameters(0) / 8.3144621 * X
    End Function

    Public Overrides ReadOnly Property FunctionGroup As String = "Temperature behaviour"

    Public Overrides ReadOnly Property PreTransformXDescription As String = "1/({VALUE}+273.15)"

    Public Overrides Function PreTransformXValue(XInput As Double) As Double
        ' At -273.15 °C this divides by zero and gives infinity. PreTransformXDescription must
        ' state the same mapping.
        Return 1 / (XInput + 273.15)
    End Function

    Public Overrides ReadOnly Property PreTransformYDescription As String = "Ln({VALUE})"

    Public Overrides Function PreTransformYValue(YInput As Double) As Double
        ' Zero gives negative infinity and negative Y gives NaN, so Y must be positive.
        Return Math.Log(YInput)
    End Function

    ''' <summary>
    ''' First-order propagation through ln: Δln(y) = Δy / y. Example: y 2 with error 0.1 gives 0.05.
    ''' </summary>
    Public Overrides Function PreTransformYError(YInput As Double, YError As Double) As Double
        Return 1 / YInput * YError
    End Function

End Class

''' <summary>
''' Same model as the Celsius evaluator, but x is already T in kelvin, so 1/x is used directly.
''' </summary>
Public Class ArrheniusLinearKelvin
    Inherits LanteTix_SDK.Plugins.LanteTixPlugin_ResultEvaluator

    ''' <summary>
    ''' Name of the result evaluator
    ''' </summary>
    ''' <returns></returns>
    Public Overrides ReadOnly Property Name As String = "Arrhenius (Linear, Kelvin)"

    ''' <summary>
    ''' Gives a short description on what this evaluator is doing.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides ReadOnly Property Description As String = "Fits the data to an Arrhenius behavior in linearized form. X should be T [K], Y should be Value, where Value is e.g. a conductivity. DO NOT recalculate manually to 1/T and ln(y)!"

    ''' <summary>
    ''' Gives the mathematic formula.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides ReadOnly Property Formula As String = "ln(y) = Ln(A) - 1/x * EA / R"

    Public Overrides Function GetFurtherEvaluations(ByVal ResultParameters() As Double, ByVal ResultErrors() As Double) As System.Collections.Generic.Dictionary(Of String, String)
        Return New Dictionary(Of String, String) From {
            {"E_Activation [eV]", (ResultParameters(0) / 6.022E+23 / 1.602E-19).ToString}
        }
    End Function

    ''' <summary>
    ''' Returns a list of initial values for the parameters.
    ''' </summary>
    ''' <param name="XValues">X values</param>
    ''' <param name="YValues">Y values</param>
    ''' <returns></returns>
    Public Overrides Function GetInitialValues(ByVal XValues() As Double, ByVal YValues() As Double) As Double()
        Dim YData As Double() = (From y As Double In YValues Select y).ToArray
        Dim XData As Double() = (From x As Double In XValues Select x).ToArray

        Dim Yreg() As Double = Nothing
        Quasania.telnoVan.Fitting.LinearRegression.GetRegression(New Double()() {XData, YData}, Yreg)

        Dim EA As Double = -Yreg(0) * 8.3144621
        Dim A As Double = Math.Exp(Yreg(1))
        Return New Double() {EA, A}
    End Function

    ''' <summary>
    ''' Returns a list of parameter names.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function GetParameterNames() As List(Of String)
        Return {"E_Activation", "Pre-exp. Fac."}.ToList
    End Function

    ''' <summary>
    ''' Sort index, used to create groups. Function groups are offered by LanteTix internally.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides ReadOnly Property SortIndex As Integer = 1

    ''' <summary>
    ''' Evaluates the Y value at a given X value, based on the bestfit parameters. Used internally to create the curves.
    ''' </summary>
    ''' <param name="X"></param>
    ''' <param name="Parameters">EA,A</param>
    ''' <returns></returns>
    Public Overrides Function XYFunction(ByVal X As Double, ByVal Parameters() As Double) As Double
        Return Math.Log(Parameters(1)) - Parameters(0) / 8.3144621 * X
    End Function

    Public Overrides ReadOnly Property FunctionGroup As String = "Temperature behaviour"

    Public Overrides ReadOnly Property PreTransformXDescription As String = "1/{VALUE}"

    Public Overrides ReadOnly Property PreTransformYDescription As String = "Ln({VALUE})"

    Public Overrides Function PreTransformXValue(XInput As Double) As Double
        ' An x of 0 K gives infinity.
        Return 1 / XInput
    End Function

    Public Overrides Function PreTransformYValue(YInput As Double) As Double
        Return Math.Log(YInput)
    End Function

    Public Overrides Function PreTransformYError(YInput As Double, YError As Double) As Double
        Return 1 / YInput * YError
    End Function

End Class

''' <summary>
''' Fits ln(y) = Ln(Eta) + A/(T - Tvf) with T = x + 273.15. Tvf and the reported temperature are
''' therefore on the Kelvin scale even though x is in Celsius.
''' </summary>
Public Class VFTLogCelsius
    Inherits LanteTix_SDK.Plugins.LanteTixPlugin_ResultEvaluator

    ''' <summary>
    ''' Name of the result evaluator
    ''' </summary>
    ''' <returns></returns>
    Public Overrides ReadOnly Property Name As String = "Vogel-Fulcher-Tammann (logarithmic, Celsius)"

    ''' <summary>
    ''' Gives a short description on what this evaluator is doing.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides ReadOnly Property Description As String = "Fits the data to a Vogel-Fulcher-Tammann behavior in logarithmic form. X should be T [°C], Y should be e.g. conductivity. DO NOT recalculate manually to ln(Y)!"

    ''' <summary>
    ''' Gives the mathematic formula.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides ReadOnly Property Formula As String = "ln(y) = Ln(Eta) + A / ((x+273.15) - Tvf)"

    ''' <summary>
    ''' Solves ln(100) = Ln(Eta) + A/(T - Tvf) for T, giving A/(ln 100 - Ln(Eta)) + Tvf in Kelvin.
    ''' Example: Ln(Eta) 0, A 100, Tvf 200 gives 100/4.605 + 200 ≈ 221.7. ΔEta propagates the
    ''' Ln(Eta) error through Exp as Eta × Δ(Ln Eta).
    ''' </summary>
    Public Overrides Function GetFurtherEvaluations(ByVal ResultParameters() As Double, ByVal ResultErrors() As Double) As System.Collections.Generic.Dictionary(Of String, String)
        Return New Dictionary(Of String, String) From {
            {"T at exp(Y)=100", (ResultParameters(1) / (Math.Log(100) - ResultParameters(0)) + ResultParameters(2)).ToString},
            {"Eta", (Math.Exp(ResultParameters(0))).ToString},
            {"ΔEta", (Math.Exp(ResultParameters(0)) * ResultErrors(0)).ToString}
        }
    End Function

    ''' <summary>
    ''' Returns a list of initial values for the parameters.
    ''' </summary>
    ''' <param name="XValues">X values</param>
    ''' <param name="YValues">Y values</param>
    ''' <returns></returns>
    Public Overrides Function GetInitialValues(ByVal XValues() As Double, ByVal YValues() As Double) As Double()
        ' Exp inverts PreTransformYValue. GuessVFTParams takes Math.Log of Y itself, so passing ln
        ' values unchanged would log them twice.
        Return GuessVFTParams(New Double()() {XValues, (From y As Double In YValues Select Math.Exp(y)).ToArray})
    End Function

    ''' <summary>
    ''' Returns a list of parameter names.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function GetParameterNames() As List(Of String)
        Return {"Ln(Eta)", "A", "Tvf"}.ToList
    End Function

    ''' <summary>
    ''' Sort index, used to create groups. Function groups are offered by LanteTix internally.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides ReadOnly Property SortIndex As Integer = 7

    ''' <summary>
    ''' Evaluates the Y value at a given X value, based on the bestfit parameters. Used internally to create the curves.
    ''' </summary>
    ''' <param name="X"></param>
    ''' <param name="Parameters">Ln(Eta),A,Tvf</param>
    ''' <returns></returns>
    Public Overrides Function XYFunction(ByVal X As Double, ByVal Parameters() As Double) As Double
        ' X is expected on the Kelvin scale, as PreTransformXValue produces, and the result is on
        ' the ln scale. X equal to Tvf divides by zero.
        Return Parameters(0) + Parameters(1) / (X - Parameters(2))
    End Function

    Public Overrides ReadOnly Property FunctionGroup As String = "Temperature behaviour"

    Public Overrides ReadOnly Property PreTransformXDescription As String = "{VALUE}+273.15"

    Public Overrides Function PreTransformXValue(XInput As Double) As Double
        Return XInput + 273.15
    End Function

    Public Overrides ReadOnly Property PreTransformYDescription As String = "Ln({VALUE})"

    Public Overrides Function PreTransformYValue(YInput As Double) As Double
        Return Math.Log(YInput)
    End Function

    Public Overrides Function PreTransformYError(YInput As Double, YError As Double) As Double
        Return 1 / YInput * YError
    End Function

    ''' <summary>
    ''' Guesses initial VFT parameters, gives always corrected etainf, of data is back transformed.
    ''' </summary>
    ''' <param name="data">X=0,Y=1</param>
    ''' <returns></returns>
    Friend Shared Function GuessVFTParams(ByVal data()() As Double) As Double()
        Randomize()
        ' Initialise the function parameters
        Dim cVFT(2) As Double
        ' Initialise the estimated parameters
        Dim TA, EA, TB, EB, TC, EC As Double ' Estimated parameters
        ' Starting at opposite infinities makes the first point both maximum and minimum. With
        ' empty data they stay infinite and unequal, the midpoint loop runs over nothing, and the
        ' resulting NaN ends in the {1, 0, 0} fallback.
        Dim MaxDataPoint As Double = Double.NegativeInfinity
        Dim MinDataPoint As Double = Double.PositiveInfinity
        Dim MaxDataX, MinDataX As Double
        Dim MidPoint, Mint As Double ' Mint records the distance of the data point closest to the midpoint
        Dim Mintydata, Mintxdata As Double

        ' Index i reads both data(0) and data(1), so the Y array must be at least as long as the X
        ' array.
        For i As Integer = 0 To data(0).Count - 1 Step 1
            ' Strict comparisons keep the first point when several share the maximum or minimum Y.
            If data(1)(i) > MaxDataPoint Then
                MaxDataPoint = data(1)(i)
                MaxDataX = data(0)(i)
            End If
            If data(1)(i) < MinDataPoint Then
                MinDataPoint = data(1)(i)
                MinDataX = data(0)(i)
            End If
        Next

        MidPoint = (MaxDataPoint + MinDataPoint) / 2
        Mint = Double.PositiveInfinity
        ' Equal minimum and maximum means every Y is the same, so there is no midpoint to search
        ' for.
        If MinDataPoint <> MaxDataPoint Then
            For i As Integer = 0 To data(0).Count - 1 Step 1
                ' Strict less-than keeps the first of several equally near points.
                If Math.Abs(data(1)(i) - MidPoint) < Mint Then 'This is finding the (nearest) point to the midpoint.
                    Mintydata = data(1)(i)
                    Mintxdata = data(0)(i)
                    Mint = Math.Abs(data(1)(i) - MidPoint)
                End If
            Next
        Else 'Something's gone wrong. Take some blunt assumptions. At least it will get the VFT plotted so the user can draw in params themselves.
            MaxDataX = data(0)(data(0).Count - 1)
            MinDataX = data(0)(0)
            MaxDataPoint = data(1)(data(1).Count - 1)
            MinDataPoint = data(1)(0)
            ' CInt rounds half to even. Four points give index 1.5 → 2, and six points give 2.5 →
            ' 2.
            Mintydata = data(1)(CInt((data(1).Count - 1) / 2))
            Mintxdata = data(0)(CInt((data(0).Count - 1) / 2))
        End If
        ' A is the highest-Y point, B the lowest, and C the point nearest the middle Y value.
        TA = MaxDataX
        EA = MaxDataPoint
        TB = MinDataX
        EB = MinDataPoint
        TC = Mintxdata
        EC = Mintydata

        ' Estimate the parameters from the three points A, B and C.
        Try
            ' Solves ln(E) = ln(Eta) + A/(T - Tvf) exactly through the three points A, B and C, so
            ' cVFT(0) is ln(Eta) at this step. Example: (220, e^5), (300, e^1) and (250, e^2) give
            ' ln(Eta) 0, A 100 and Tvf 200.
            cVFT(0) = (-(TA * Math.Log(EA) * Math.Log(EB)) + TA * Math.Log(EA) * Math.Log(EC) + TB * Math.Log(EA) * Math.Log(EB) - TB * Math.Log(EB) * Math.Log(EC) - TC * Math.Log(EA) * Math.Log(EC) + TC * Math.Log(EB) * Math.Log(EC)) / (-(TA * Math.Log(EB)) + TA * Math.Log(EC) + TB * Math.Log(EA) - TB * Math.Log(EC) - TC * Math.Log(EA) + TC * Math.Log(EB))
            ' Holds Eta, not ln(Eta), during the finite check below, and is logged again before
            ' returning. A ln(Eta) above about 709 overflows Exp to infinity, so such a guess
            ' falls back to {1, 0, 0}.
            cVFT(0) = Math.Exp(cVFT(0))
            cVFT(1) = -((TB - TC) * (TA ^ 2 - TA * TB - TA * TC + TB * TC) * (Math.Log(EB) - Math.Log(EC)) * (Math.Log(EA) ^ 2 - Math.Log(EA) * Math.Log(EB) - Math.Log(EA) * Math.Log(EC) + Math.Log(EB) * Math.Log(EC))) / (TB ^ 2 * Math.Log(EA) ^ 2 - 2 * TB * TC * Math.Log(EA) ^ 2 + TC ^ 2 * Math.Log(EA) ^ 2 - 2 * TA * TB * Math.Log(EA) * Math.Log(EB) + 2 * TA * TC * Math.Log(EA) * Math.Log(EB) + 2 * TB * TC * Math.Log(EA) * Math.Log(EB) - 2 * TC ^ 2 * Math.Log(EA) * Math.Log(EB) + TA ^ 2 * Math.Log(EB) ^ 2 - 2 * TA * TC * Math.Log(EB) ^ 2 + TC ^ 2 * Math.Log(EB) ^ 2 + 2 * TA * TB * Math.Log(EA) * Math.Log(EC) - 2 * TB ^ 2 * Math.Log(EA) * Math.Log(EC) - 2 * TA * TC * Math.Log(EA) * Math.Log(EC) + 2 * TB * TC * Math.Log(EA) * Math.Log(EC) - 2 * TA ^ 2 * Math.Log(EB) * Math.Log(EC) + 2 * TA * TB * Math.Log(EB) * Math.Log(EC) + 2 * TA * TC * Math.Log(EB) * Math.Log(EC) - 2 * TB * TC * Math.Log(EB) * Math.Log(EC) + TA ^ 2 * Math.Log(EC) ^ 2 - 2 * TA * TB * Math.Log(EC) ^ 2 + TB ^ 2 * Math.Log(EC) ^ 2)
            ' The denominator here is the same determinant as in cVFT(0), up to sign (120 in the
            ' example, over a numerator of 24000, giving Tvf 200). It is zero when the three (T,
            ' ln E) points lie on one line, for example when two coincide, and the division then
            ' yields NaN or infinity rather than an exception.
            cVFT(2) = (TA * TB * Math.Log(EA) - TA * TC * Math.Log(EA) - TA * TB * Math.Log(EB) + TB * TC * Math.Log(EB) + TA * TC * Math.Log(EC) - TB * TC * Math.Log(EC)) / (TB * Math.Log(EA) - TC * Math.Log(EA) - TA * Math.Log(EB) + TC * Math.Log(EB) + TA * Math.Log(EC) - TB * Math.Log(EC))

        Catch
            ' The fallback skips the final Math.Log, so its first element is read directly as
            ' Ln(Eta) = 1. A = 0 makes the guessed curve flat.
            Return New Double() {1, 0, 0}
        End Try
        'Test for non numeric values
        For fcount = 0 To 2
            ' Double arithmetic and Math.Log give NaN or infinity instead of throwing. Degenerate
            ' inputs such as non-positive Y or collinear points therefore end up at this check.
            If Not IsNumeric(cVFT(fcount)) OrElse Double.IsInfinity(cVFT(fcount)) Or Double.IsNaN(cVFT(fcount)) Then
                Return New Double() {1, 0, 0}
            End If
        Next
        'The ln(etainf) model is used.
        cVFT(0) = Math.Log(cVFT(0))

        Return cVFT
    End Function

End Class

''' <summary>
''' Fits y directly as Eta·exp(A/(T - Tvf)) with T = x + 273.15. Y gets no pre-transform, so Eta is
''' on the y scale.
''' </summary>
Public Class VFTSimpleCelsius
    Inherits LanteTix_SDK.Plugins.LanteTixPlugin_ResultEvaluator

    ''' <summary>
    ''' Name of the result evaluator
    ''' </summary>
    ''' <returns></returns>
    Public Overrides ReadOnly Property Name As String = "Vogel-Fulcher-Tammann (Celsius)"

    ''' <summary>
    ''' Gives a short description on what this evaluator is doing.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides ReadOnly Property Description As String = "Fits the data to a Vogel-Fulcher-Tammann behavior. X should be T [°C], Y should be e.g. conductivity. DO NOT recalculate manually to ln(Y)!"

    ''' <summary>
    ''' Gives the mathematic formula.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides ReadOnly Property Formula As String = "y = Eta * Exp(A / ((x + 273.15) - Tvf))"

    ''' <summary>
    ''' Solves Eta·exp(A/(T - Tvf)) = 100 for T in Kelvin as A/(ln 100 - ln Eta) + Tvf. Eta must be
    ''' positive for the logarithm.
    ''' </summary>
    Public Overrides Function GetFurtherEvaluations(ByVal ResultParameters() As Double, ByVal ResultErrors() As Double) As System.Collections.Generic.Dictionary(Of String, String)
        Return New Dictionary(Of String, String) From {
            {"T at Y=100", (ResultParameters(1) / (Math.Log(100) - Math.Log(ResultParameters(0))) + ResultParameters(2)).ToString}
        }
    End Function

    ''' <summary>
    ''' Returns a list of initial values for the parameters.
    ''' </summary>
    ''' <param name="XValues">X values</param>
    ''' <param name="YValues">Y values</param>
    ''' <returns></returns>
    Public Overrides Function GetInitialValues(ByVal XValues() As Double, ByVal YValues() As Double) As Double()
        Dim XData As Double() = (From x As Double In XValues Select x).ToArray

        ' Y is passed unchanged because this evaluator defines no Y pre-transform, unlike the log
        ' forms, which apply Exp first.
        Return VFTSimpleKelvin.GuessVFTParams(New Double()() {XData, YValues})
    End Function

    ''' <summary>
    ''' Returns a list of parameter names.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function GetParameterNames() As List(Of String)
        Return {"Eta", "A", "Tvf"}.ToList
    End Function

    ''' <summary>
    ''' Sort index, used to create groups. Function groups are offered by LanteTix internally.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides ReadOnly Property SortIndex As Integer = 6

    ''' <summary>
    ''' Evaluates the Y value at a given X value, based on the bestfit parameters. Used internally to create the curves.
    ''' </summary>
    ''' <param name="X"></param>
    ''' <param name="Parameters">EtaInf, A, TVF</param>
    ''' <returns></returns>
    Public Overrides Function XYFunction(ByVal X As Double, ByVal Parameters() As Double) As Double
        ' X equal to Tvf divides by zero.
        Return Parameters(0) * Math.Exp(Parameters(1) / (X - Parameters(2)))
    End Function

    Public Overrides ReadOnly Property FunctionGroup As String = "Temperature behaviour"

    Public Overrides ReadOnly Property PreTransformXDescription As String = "{VALUE}+273.15"

    Public Overrides Function PreTransformXValue(XInput As Double) As Double
        Return XInput + 273.15
    End Function

End Class

''' <summary>
''' Same model as VFTLogCelsius, but x is used as T in kelvin with no X pre-transform.
''' </summary>
Public Class VFTLogKelvin
    Inherits LanteTix_SDK.Plugins.LanteTixPlugin_ResultEvaluator

    ''' <summary>
    ''' Name of the result evaluator
    ''' </summary>
    ''' <returns></returns>
    Public Overrides ReadOnly Property Name As String = "Vogel-Fulcher-Tammann (logarithmic, Kelvin)"

    ''' <summary>
    ''' Gives a short description on what this evaluator is doing.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides ReadOnly Property Description As String = "Fits the data to a Vogel-Fulcher-Tammann behavior in logarithmic form. X should be T [K], Y should be e.g. conductivity. DO NOT recalculate manually to ln(Y)!"

    ''' <summary>
    ''' Gives the mathematic formula.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides ReadOnly Property Formula As String = "ln(y) = Ln(Eta) + A / (x - Tvf)"

    Public Overrides Function GetFurtherEvaluations(ByVal ResultParameters() As Double, ByVal ResultErrors() As Double) As System.Collections.Generic.Dictionary(Of String, String)
        Return New Dictionary(Of String, String) From {
            {"T at exp(Y)=100", (ResultParameters(1) / (Math.Log(100) - ResultParameters(0)) + ResultParameters(2)).ToString},
            {"Eta", (Math.Exp(ResultParameters(0))).ToString},
            {"ΔEta", (Math.Exp(ResultParameters(0)) * ResultErrors(0)).ToString}
        }
    End Function

    ''' <summary>
    ''' Returns a list of initial values for the parameters.
    ''' </summary>
    ''' <param name="XValues">X values</param>
    ''' <param name="YValues">Y values</param>
    ''' <returns></returns>
    Public Overrides Function GetInitialValues(ByVal XValues() As Double, ByVal YValues() As Double) As Double()
        ' Exp inverts the Ln pre-transform, because GuessVFTParams logs Y itself.
        Return GuessVFTParams(New Double()() {XValues, (From y As Double In YValues Select Math.Exp(y)).ToArray})
    End Function

    ''' <summary>
    ''' Returns a list of parameter names.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function GetParameterNames() As List(Of String)
        Return {"Ln(Eta)", "A", "Tvf"}.ToList
    End Function

    ''' <summary>
    ''' Sort index, used to create groups. Function groups are offered by LanteTix internally.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides ReadOnly Property SortIndex As Integer = 3

    ''' <summary>
    ''' Evaluates the Y value at a given X value, based on the bestfit parameters. Used internally to create the curves.
    ''' </summary>
    ''' <param name="X"></param>
    ''' <param name="Parameters">Ln(Eta),A,Tvf</param>
    ''' <returns></returns>
    Public Overrides Function XYFunction(ByVal X As Double, ByVal Parameters() As Double) As Double
        Return Parameters(0) + Parameters(1) / (X - Parameters(2))
    End Function

    Public Overrides ReadOnly Property FunctionGroup As String = "Temperature behaviour"

    Public Overrides ReadOnly Property PreTransformYDescription As String = "Ln({VALUE})"

    Public Overrides Function PreTransformYValue(YInput As Double) As Double
        Return Math.Log(YInput)
    End Function

    Public Overrides Function PreTransformYError(YInput As Double, YError As Double) As Double
        Return 1 / YInput * YError
    End Function

    ''' <summary>
    ''' Guesses initial VFT parameters, gives always corrected etainf, of data is back transformed.
    ''' </summary>
    ''' <param name="data">X=0,Y=1</param>
    ''' <returns></returns>
    Friend Shared Function GuessVFTParams(ByVal data()() As Double) As Double()
        Randomize()
        ' Initialise the function parameters
        Dim cVFT(2) As Double
        ' Initialise the estimated parameters
        Dim TA, EA, TB, EB, TC, EC As Double ' Estimated parameters
        Dim MaxDataPoint As Double = Double.NegativeInfinity
        Dim MinDataPoint As Double = Double.PositiveInfinity
        Dim MaxDataX, MinDataX As Double
        Dim MidPoint, Mint As Double ' Mint records the distance of the data point closest to the midpoint
        Dim Mintydata, Mintxdata As Double

        For i As Integer = 0 To data(0).Count - 1 Step 1
            If data(1)(i) > MaxDataPoint Then
                MaxDataPoint = data(1)(i)
                MaxDataX = data(0)(i)
            End If
            If data(1)(i) < MinDataPoint Then
                MinDataPoint = data(1)(i)
                MinDataX = data(0)(i)
            End If
        Next

        MidPoint = (MaxDataPoint + MinDataPoint) / 2
        Mint = Double.PositiveInfinity
        If MinDataPoint <> MaxDataPoint Then
            For i As Integer = 0 To data(0).Count - 1 Step 1
                If Math.Abs(data(1)(i) - MidPoint) < Mint Then 'This is finding the (nearest) point to the midpoint.
                    Mintydata = data(1)(i)
                    Mintxdata = data(0)(i)
                    Mint = Math.Abs(data(1)(i) - MidPoint)
                End If
            Next
        Else 'Something's gone wrong. Take some blunt assumptions. At least it will get the VFT plotted so the user can draw in params themselves.
            MaxDataX = data(0)(data(0).Count - 1)
            MinDataX = data(0)(0)
            MaxDataPoint = data(1)(data(1).Count - 1)
            MinDataPoint = data(1)(0)
            Mintydata = data(1)(CInt((data(1).Count - 1) / 2))
            Mintxdata = data(0)(CInt((data(0).Count - 1) / 2))
        End If
        TA = MaxDataX
        EA = MaxDataPoint
        TB = MinDataX
        EB = MinDataPoint
        TC = Mintxdata
        EC = Mintydata

        ' Estimate the parameters from the three points A, B and C.
        Try
            ' This is the same three-point solve as in VFTLogCelsius.GuessVFTParams. The worked
            ' example and edge cases there apply unchanged.
            cVFT(0) = (-(TA * Math.Log(EA) * Math.Log(EB)) + TA * Math.Log(EA) * Math.Log(EC) + TB * Math.Log(EA) * Math.Log(EB) - TB * Math.Log(EB) * Math.Log(EC) - TC * Math.Log(EA) * Math.Log(EC) + TC * Math.Log(EB) * Math.Log(EC)) / (-(TA * Math.Log(EB)) + TA * Math.Log(EC) + TB * Math.Log(EA) - TB * Math.Log(EC) - TC * Math.Log(EA) + TC * Math.Log(EB))
            cVFT(0) = Math.Exp(cVFT(0))
            cVFT(1) = -((TB - TC) * (TA ^ 2 - TA * TB - TA * TC + TB * TC) * (Math.Log(EB) - Math.Log(EC)) * (Math.Log(EA) ^ 2 - Math.Log(EA) * Math.Log(EB) - Math.Log(EA) * Math.Log(EC) + Math.Log(EB) * Math.Log(EC))) / (TB ^ 2 * Math.Log(EA) ^ 2 - 2 * TB * TC * Math.Log(EA) ^ 2 + TC ^ 2 * Math.Log(EA) ^ 2 - 2 * TA * TB * Math.Log(EA) * Math.Log(EB) + 2 * TA * TC * Math.Log(EA) * Math.Log(EB) + 2 * TB * TC * Math.Log(EA) * Math.Log(EB) - 2 * TC ^ 2 * Math.Log(EA) * Math.Log(EB) + TA ^ 2 * Math.Log(EB) ^ 2 - 2 * TA * TC * Math.Log(EB) ^ 2 + TC ^ 2 * Math.Log(EB) ^ 2 + 2 * TA * TB * Math.Log(EA) * Math.Log(EC) - 2 * TB ^ 2 * Math.Log(EA) * Math.Log(EC) - 2 * TA * TC * Math.Log(EA) * Math.Log(EC) + 2 * TB * TC * Math.Log(EA) * Math.Log(EC) - 2 * TA ^ 2 * Math.Log(EB) * Math.Log(EC) + 2 * TA * TB * Math.Log(EB) * Math.Log(EC) + 2 * TA * TC * Math.Log(EB) * Math.Log(EC) - 2 * TB * TC * Math.Log(EB) * Math.Log(EC) + TA ^ 2 * Math.Log(EC) ^ 2 - 2 * TA * TB * Math.Log(EC) ^ 2 + TB ^ 2 * Math.Log(EC) ^ 2)
            cVFT(2) = (TA * TB * Math.Log(EA) - TA * TC * Math.Log(EA) - TA * TB * Math.Log(EB) + TB * TC * Math.Log(EB) + TA * TC * Math.Log(EC) - TB * TC * Math.Log(EC)) / (TB * Math.Log(EA) - TC * Math.Log(EA) - TA * Math.Log(EB) + TC * Math.Log(EB) + TA * Math.Log(EC) - TB * Math.Log(EC))

        Catch
            Return New Double() {1, 0, 0}
        End Try
        'Test for non numeric values
        For fcount = 0 To 2
            If Not IsNumeric(cVFT(fcount)) OrElse Double.IsInfinity(cVFT(fcount)) Or Double.IsNaN(cVFT(fcount)) Then
                Return New Double() {1, 0, 0}
            End If
        Next
        'The ln(etainf) model is used.
        cVFT(0) = Math.Log(cVFT(0))

        Return cVFT
    End Function

End Class
