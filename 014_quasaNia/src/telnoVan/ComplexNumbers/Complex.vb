' Holds an immutable complex number as two Doubles and gives most complex functions a Double
' overload of the same name, so mixed code can call one name. The elementary functions come from
' e^(ic) or e^c identities. The inverse hyperbolics split their input by size against overflow
' thresholds and use the private Copysign, Log1p and Hypot helpers. Every complex division,
' whether through Divide, the / operators or inside the functions, reaches one of the three
' DivideFunction overloads. These handle zero and infinite divisors first and then use a scaled
' quotient. There is no shared state; each operation returns a new value.
Namespace telnoVan.ComplexNumbers
Public Structure Complex

#Region "Konstante"
    Public Const E As Double = 2.718281828459045
    Public Const PI As Double = 3.141592653589793
#End Region
#Region "Members"
    ''' <summary>
    ''' Both parts are ReadOnly and set only by the constructor, so a value never changes once
    ''' built.
    ''' </summary>
    Private ReadOnly re As Double
    Private ReadOnly im As Double

    ''' <summary>
    ''' Natural log of 2. ASinh and ACosh add twice it (ln 4) to log(|z|/2) to get log(2|z|) without
    ''' ever forming 2|z|.
    ''' </summary>
    Private Const M_LN2 As Double = 0.6931471805599453

#End Region
#Region "Properties"
    Public ReadOnly Property Real() As Double
        Get

            Return re
        End Get
    End Property
    Public ReadOnly Property Imaginary() As Double
        Get
            Return im
        End Get
    End Property

    ''' <summary>
    ''' Principal angle from Arg, meaning Math.Atan2(im, re), in the range -PI to PI.
    ''' </summary>
    Public ReadOnly Property Argument As Double
        Get
            Return (Arg(Me))
        End Get
    End Property
    ''' <summary>
    ''' Converts polar to Cartesian form. FromMagAndArg(2, PI) gives about (-2, 2.4e-16), because
    ''' Math.Sin(PI) is not exactly zero. A negative Magnitude mirrors the point through the origin.
    ''' </summary>
    Public Shared Function FromMagAndArg(Magnitude As Double, Argument As Double) As Complex
        Dim RE As Double = Magnitude * Math.Cos(Argument)
        Dim IM As Double = Magnitude * Math.Sin(Argument)
        Return New Complex(RE, IM)
    End Function
    ''' <summary>
    ''' Squares the parts directly, so a part above about 1.3e154 makes the magnitude Infinity. The
    ''' inverse hyperbolics use the scaled Hypot instead.
    ''' </summary>
    Public ReadOnly Property Magnitude As Double
        Get
            Return (Math.Sqrt(re * re + im * im))
        End Get
    End Property

#Region "Konstanten"
    Public Shared ReadOnly Property ImaginaryOne() As Complex
        Get
            Return New Complex(0, 1)
        End Get
    End Property
    ''' <summary>
    ''' Both parts are positive infinity whatever the true direction. Sqrt returns it for any input
    ''' with an infinite part, and the dividers return it for a nonzero value over zero.
    ''' </summary>
    Public Shared ReadOnly Property ComplexInfinity As Complex
        Get
            Return New Complex(Double.PositiveInfinity, Double.PositiveInfinity)
        End Get
    End Property
    Public Shared ReadOnly Property NaN As Complex
        Get
            Return New Complex(Double.NaN, Double.NaN)
        End Get
    End Property
#End Region

#End Region
#Region "Conversions"
    ''' <summary>
    ''' True if either part is infinite; a NaN part alone gives False.
    ''' </summary>
    Public Shared Function IsInfinity(c As Complex) As Boolean
        Return (Double.IsInfinity(c.re) OrElse Double.IsInfinity(c.im))
    End Function


#End Region
#Region "Constructors"
    Public Sub New(ByVal Real As Double, ByVal Imaginary As Double)
        re = Real
        im = Imaginary
    End Sub
#End Region
#Region "Initializers"
    ''' <summary>
    ''' Implicit, so a Double can go wherever a Complex is expected. Mixed expressions such as 1 -
    ''' Square(c) still bind to the dedicated Double operators, because those match exactly.
    ''' </summary>
    Public Shared Widening Operator CType(ByVal value As Double) As Complex
        Return New Complex(value, 0.0)
    End Operator
#End Region
#Region "Funktionen"
#Region "Trigonometrische"

    ''' <summary>
    ''' Sinus einer komplexen Zahl. 
    ''' </summary>
    ''' <param name="c">Komplexe Zahl</param>
    ''' <returns>Sinus der komplexen Zahl, als komplexe Zahl.</returns>
    Public Shared Function Sin(ByVal c As Complex) As Complex
        ' s1 = e^(ic), that is e^(-im) times the unit vector at angle re. Then s1 - 1/s1 = 2i·sin
        ' c, and dividing by 2i maps (a, b) to (b/2, -a/2). For c = PI/2: s1 ≈ i, s2 ≈ (0, 2),
        ' result ≈ (1, 0).
        Dim z As Double = Math.Exp(-c.im)
        Dim s1 As Complex = New Complex(z * Math.Cos(c.re), z * Math.Sin(c.re))

        Dim s2 As Complex = s1 - 1.0 / s1
        Return New Complex(s2.im * 0.5, s2.re * -0.5)
    End Function
    Public Shared Function Sin(ByVal d As Double) As Double

        Return Math.Sin(d)
    End Function
    ''' <summary>
    ''' Uses the same e^(ic) as Sin; s1 + 1/s1 = 2·cos c, so both parts are halved.
    ''' </summary>
    Public Shared Function Cos(ByVal c As Complex) As Complex
        Dim z As Double = Math.Exp(-c.im)
        Dim s1 As Complex = New Complex(z * Math.Cos(c.re), z * Math.Sin(c.re))
        Dim s2 As Complex = s1 + 1.0 / s1
        Return New Complex(s2.re * 0.5, s2.im * 0.5)
    End Function
    Public Shared Function Cos(ByVal d As Double) As Double

        Return Math.Cos(d)
    End Function
    ''' <summary>
    ''' tan c = (s1 - 1/s1) / (i·(s1 + 1/s1)), written as -i times the ratio. For c = PI/4 the ratio
    ''' is i and the result is about (1, 0).
    ''' </summary>
    Public Shared Function Tan(ByVal c As Complex) As Complex
        Dim z As Double = Math.Exp(-c.im)
        Dim s1 As Complex = New Complex(z * Math.Cos(c.re), z * Math.Sin(c.re))
        Dim s2 As Complex = s1 - 1.0 / s1
        Dim s3 As Complex = s1 + 1.0 / s1
        Return (-1.0 * ImaginaryOne * (s2 / s3))
    End Function
    Public Shared Function Tan(ByVal d As Double) As Double

        Return Math.Tan(d)
    End Function
    ''' <summary>
    ''' Here s1 = e^c, so s1 - 1/s1 = 2·sinh c, and halving gives the result.
    ''' </summary>
    Public Shared Function Sinh(ByVal c As Complex) As Complex
        Dim z As Double = Math.Exp(c.re)
        Dim s1 As Complex = New Complex(z * Math.Cos(c.im), z * Math.Sin(c.im))
        Dim s2 As Complex = s1 - 1.0 / s1
        Return New Complex(s2.re * 0.5, s2.im * 0.5)
    End Function
    Public Shared Function Sinh(ByVal d As Double) As Double

        Return Math.Sinh(d)
    End Function
    ''' <summary>
    ''' Uses the same e^c as Sinh, with the sum giving 2·cosh c.
    ''' </summary>
    Public Shared Function Cosh(ByVal c As Complex) As Complex
        Dim z As Double = Math.Exp(c.re)
        Dim s1 As Complex = New Complex(z * Math.Cos(c.im), z * Math.Sin(c.im))
        Dim s2 As Complex = s1 + 1.0 / s1
        Return New Complex(s2.re * 0.5, s2.im * 0.5)
    End Function
    Public Shared Function Cosh(ByVal d As Double) As Double

        Return Math.Cosh(d)
    End Function
    Public Shared Function Tanh(ByVal c As Complex) As Complex


        Dim Res As Complex
        Dim re As Double = c.Real()
        Dim im As Double = c.Imaginary()
        ' tanh of a real part beyond ±300 rounds to ±1 in Double, where cosh is already about
        ' 1e130. The sign of re is therefore returned directly.
        If (Math.Abs(re) > 300.0) Then

            Res = New Complex(Math.Sign(re), 0.0)
            Return Res
        End If
        Dim sin As Double = Math.Sin(im)
        Dim cos As Double = Math.Cos(im)
        Dim cosh As Double = Math.Cosh(re)
        Dim sinh As Double = Math.Sinh(re)
        ' By the addition formulas, tot1 = sinh(c) and tot2 = cosh(c), so their quotient is tanh
        ' c. For c = i·PI/4: tot1 = (0, 0.707), tot2 = (0.707, 0), and the quotient is i.
        Dim tot1 As New Complex(sinh * cos, cosh * sin)
        Dim tot2 As New Complex(cosh * cos, sinh * sin)

        ' When all four parts exceed 1e305, no division is made. Matching signs of the parts
        ' return 1 and mismatched signs return NaN.
        If (tot1.re > 1.0E+305 AndAlso tot1.im > 1.0E+305 AndAlso tot2.Real() > 1.0E+305 AndAlso tot2.Imaginary() > 1.0E+305) Then

            If (Math.Sign(tot1.Real()) = Math.Sign(tot2.Real()) AndAlso Math.Sign(tot1.Imaginary()) = Math.Sign(tot2.Imaginary())) Then
                Res = New Complex(1, 0.0)
                Return Res
            Else
                Return NaN
            End If

        Else
            Res = tot1 / tot2

        End If

        Return Res
    End Function
    Public Shared Function Tanh(ByVal d As Double) As Double

        Return Math.Tanh(d)
    End Function
    ''' <summary>
    ''' Mirrors Tanh with tot1 = cosh(c) and tot2 = sinh(c), keeping the same ±300 shortcut and
    ''' 1e305 test. For c = 0 the divisor is zero, so DivideFunction returns ComplexInfinity.
    ''' </summary>
    Public Shared Function Coth(ByVal c As Complex) As Complex


        Dim Res As Complex
        Dim re As Double = c.Real()
        Dim im As Double = c.Imaginary()
        If (System.Math.Abs(re) > 300.0) Then

            Res = New Complex(System.Math.Sign(re), 0.0)
            Return Res
        End If
        Dim sin As Double = System.Math.Sin(im)
        Dim cos As Double = System.Math.Cos(im)
        Dim cosh As Double = System.Math.Cosh(re)
        Dim sinh As Double = System.Math.Sinh(re)
        Dim tot1 As New Complex(cosh * cos, sinh * sin)
        Dim tot2 As New Complex(sinh * cos, cosh * sin)
        If (tot1.re > 1.0E+305 AndAlso tot1.im > 1.0E+305 AndAlso tot2.Real() > 1.0E+305 AndAlso tot2.Imaginary() > 1.0E+305) Then

            If Math.Sign(tot1.Real()) = Math.Sign(tot2.Real()) AndAlso Math.Sign(tot1.Imaginary()) = Math.Sign(tot2.Imaginary()) Then

                Res = New Complex(1, 0.0)
                Return Res

            Else

                Return NaN
            End If

        Else
            Res = tot1 / tot2

        End If

        Return Res
    End Function
    Public Shared Function Coth(ByVal d As Double) As Double

        ' d = 0 gives 1/0, which is positive infinity.
        Return 1.0 / Math.Tanh(d)
    End Function
#End Region
#Region "Exponential and logarithmic functions"
    ''' <summary>
    ''' e^(re) scales the unit vector at angle im. Exp(i·PI) is about (-1, 1.2e-16).
    ''' </summary>
    Public Shared Function Exp(ByVal c As Complex) As Complex
        Dim z As Double = Math.Exp(c.re)
        Return New Complex(z * Math.Cos(c.im), z * Math.Sin(c.im))
    End Function
    Public Shared Function Exp(ByVal d As Double) As Double

        Return Math.Exp(d)
    End Function
    ''' <summary>
    ''' Principal logarithm. The real part is ln|c| taken from the squared magnitude. The imaginary
    ''' part is the angle rebuilt from Math.Atan plus a quadrant adjustment, in the range -PI to PI.
    ''' </summary>
    Public Shared Function Log(ByVal c As Complex) As Complex
        Dim n1 As Double
        If c.re > 0.0 Then
            n1 = Math.Atan(c.im / c.re)
        ElseIf c.re < 0.0 Then
            ' A negative real part with im = 0 or -0.0 (which equals 0.0) takes +PI, so Log(-1) =
            ' (0, PI).
            If c.im >= 0.0 Then
                n1 = PI + Math.Atan(c.im / c.re)
            Else
                n1 = -PI + Math.Atan(c.im / c.re)
            End If
        Else
            ' On the imaginary axis Atan would divide by zero, so the angle is set to ±PI/2. c = 0
            ' also lands here and gives (-Infinity, -PI/2).
            If c.im > 0.0 Then
                n1 = PI / 2
            Else
                n1 = -PI / 2
            End If
        End If
        ' Squaring the parts overflows above about 1.3e154, which makes the real part Infinity.
        Return New Complex(0.5 * Math.Log(c.re * c.re + c.im * c.im), n1)
    End Function
    Public Shared Function Log(ByVal d As Double) As Double

        Return Math.Log(d)
    End Function
    ''' <summary>
    ''' Divides both parts by ln 10 through DivideFunction.
    ''' </summary>
    Public Shared Function Log10(ByVal c As Complex) As Complex
        Return Log(c) / Math.Log(10)
    End Function
    Public Shared Function Log10(ByVal d As Double) As Double

        Return Math.Log10(d)
    End Function
#End Region
#Region "Inverse trigonometric functions"
    ''' <summary>
    ''' asin c = -i·Log(ic + sqrt(1 - c²)), with ic built as (-im, re). Multiplying temp = (a, b) by
    ''' -i gives (b, -a). For c = 0, Log(1) = 0 and the result is 0.
    ''' </summary>
    Public Shared Function ArcSin(ByVal c As Complex) As Complex
        Dim temp As Complex = Log(New Complex(-c.im, c.re) + Sqrt(1 - Square(c)))
        Return New Complex(temp.im, -temp.re)
    End Function
    Public Shared Function ArcSin(ByVal d As Double) As Double

        Return Math.Asin(d)
    End Function
    ''' <summary>
    ''' acos c = -i·Log(c + i·sqrt(1 - c²)), with the same (b, -a) swap. For c = 1 the root is 0,
    ''' Log(1) = 0 and the result is 0.
    ''' </summary>
    Public Shared Function ArcCos(ByVal c As Complex) As Complex
        Dim temp As Complex = Log(c + ImaginaryOne * Sqrt(1 - Square(c)))
        Return New Complex(temp.im, -temp.re)

    End Function
    Public Shared Function ArcCos(ByVal d As Double) As Double

        Return Math.Acos(d)
    End Function
    ''' <summary>
    ''' c1 = 1 + ic and c2 = 1 - ic; atan c = -(i/2)·Log(c1/c2), so temp = (a, b) becomes (b/2,
    ''' -a/2). At c = i, c1 is zero, which gives (-PI/4, +Infinity).
    ''' </summary>
    Public Shared Function ArcTan(ByVal c As Complex) As Complex
        Dim c1 As New Complex(1 - c.im, c.re)
        Dim c2 As New Complex(1 + c.im, -c.re)
        Dim temp As Complex = Log(c1 / c2)
        Return New Complex(0.5 * temp.im, -0.5 * temp.re)
    End Function
    Public Shared Function ArcTan(ByVal d As Double) As Double

        Return Math.Atan(d)
    End Function
#End Region
#Region "Inverse hyperbolic functions"
    ''' <summary>
    ''' Negative input is mirrored by odd symmetry, because for large negative values value +
    ''' sqrt(value² + 1) would cancel to near zero.
    ''' </summary>
    Public Shared Function ASinh(ByVal value As Double) As Double

        Dim result As Double
        If value < 0.0 Then Return -ASinh(-value)
        result = Math.Log(value + Math.Sqrt(value * value + 1.0))
        Return result
    End Function
    ''' <summary>
    ''' Input below 1 makes the root argument negative, so the result is NaN; ACosh(1) = 0.
    ''' </summary>
    Public Shared Function ACosh(ByVal value As Double) As Double
        Dim result As Double
        result = Math.Log(value + Math.Sqrt(value * value - 1.0))
        Return result
    End Function
    ''' <summary>
    ''' ATanh(1) gives +Infinity through Log(2/0), and ATanh(-1) gives -Infinity through Log(0). For
    ''' |value| &gt; 1 the log argument is negative and the result is NaN.
    ''' </summary>
    Public Shared Function ATanh(ByVal value As Double) As Double


        Dim result As Double
        result = Math.Log((1.0 + value) / (1.0 - value)) / 2.0
        Return result
    End Function
    ''' <summary>
    ''' A zero y takes its sign from 1/y, so -0.0 gives -|x| and +0.0 gives |x|. A NaN y
    ''' makes Math.Sign throw ArithmeticException.
    ''' </summary>
    Private Shared Function Copysign(x As Double, y As Double) As Double
        If y = 0.0 Then Return If(1.0 / y < 0.0, -Math.Abs(x), Math.Abs(x))
        Return Math.Sign(y) * Math.Abs(x)
    End Function
    ''' <summary>
    ''' (y - 1) - x recovers the rounding error made in forming 1 + x, and dividing it by y corrects
    ''' log(y) to first order, so small x keeps its digits. y = 0 returns -Infinity early, because
    ''' the correction would be 0/0.
    ''' </summary>
    Private Shared Function Log1p(x As Double) As Double
        Dim y = 1 + x
        If y = 0.0 Then Return Math.Log(y)
        Return Math.Log(y) - ((y - 1) - x) / y
    End Function
    ''' <summary>
    ''' Divides by the larger magnitude so that only t² ≤ 1 is squared, which avoids overflow in x²
    ''' + y². Hypot(3, 4): t = 0.75, 4·sqrt(1.5625) = 5. Two zeros give t = 0/0 and a NaN result.
    ''' </summary>
    Private Shared Function Hypot(x As Double, y As Double) As Double
        x = Math.Abs(x)
        y = Math.Abs(y)
        Dim t = Math.Min(x, y)
        x = Math.Max(x, y)
        t = t / x
        Return x * Math.Sqrt(1 + t * t)
    End Function
    Public Shared Function ATanh(c As Complex) As Complex
        Dim Res As Complex

        Dim MaxDbl As Double = Double.MaxValue
        ' sqrt(MaxValue)/4 is about 3.4e153. Parts beyond it take the large-input branch, where
        ' nothing is squared.
        Dim SqrtMaxDbl As Double = Math.Sqrt(MaxDbl) / 4
        ' 4/MaxValue is about 2.2e-308. Its square root, about 1.5e-154, is the limit for a tiny
        ' imaginary part when Beta is exactly 1.
        Dim Sqrt2DblEps As Double = 4 / MaxDbl

        ' About 3e-154. It is added to |Rho| before squaring in the general branch.
        Dim RhoCrossOver As Double = 1 / SqrtMaxDbl
        Dim Beta, Rho, Eta, Tau As Double

        Beta = c.Real()
        Rho = c.Imaginary()
        Dim Den As Double = (1 - Beta) * (1 - Beta)
        Dim Rho2 As Double = Math.Abs(Rho)
        ' Large input: atanh z tends to 1/z here, so the real part is Re(1/z). The imaginary part
        ' is PI/2 with Rho's sign, where Copysign keeps the sign of a zero Rho.
        If (Beta > SqrtMaxDbl OrElse Rho2 > SqrtMaxDbl) Then
            Eta = (1 / c).Real
            Tau = Copysign(Math.PI / 2, Rho)
        ElseIf Beta = 1 And Rho2 < Math.Sqrt(Sqrt2DblEps) Then
            If Rho2 = 0 Then
                Eta = Double.PositiveInfinity
                Tau = Rho
            Else
                Eta = -Math.Log(Math.Sqrt(Rho2) / Math.Sqrt(Hypot(Rho2, 2.0)))
                Tau = Copysign(Math.Atan2(2.0, -Rho2) / 2.0, Rho)
            End If
        Else
            ' General case: the real part is ¼·ln(((1+β)² + ρ²)/((1-β)² + ρ²)), written as
            ' Log1p(4β/(Den + ρ²)) so it stays accurate near 0. The imaginary part is half the
            ' angle of (1 - β² - ρ²) + 2iρ. For c = 0.5: Den = 0.25, Log1p(8)/4 = ln 9/4 ≈ 0.5493,
            ' and t lies on the positive real axis, so Tau = 0.
            Eta = Log1p(4.0 * Beta / (Den + Rho2 * Rho2)) / 4.0
            Dim RhoShift As Double = Rho2 + RhoCrossOver
            Dim t As New Complex((1.0 - Beta) * (1.0 + Beta) - RhoShift * RhoShift, 2.0 * Rho)
            Tau = t.Argument / 2.0
        End If

        Res = New Complex(Eta, Tau)
        Return Res
    End Function
    Public Shared Function ASinh(c As Complex) As Complex

        Dim Res As Complex
        Dim Beta As Double
        Dim Tau_Real As Double
        Dim MaxDbl As Double = Double.MaxValue
        Dim SqrtMaxDbl As Double = Math.Sqrt(MaxDbl) / 4.0

        ' Large input: asinh z ≈ ±log(2|z|), built from Hypot of the halved parts plus 2·ln 2 so
        ' the magnitude never overflows. The real sign follows re through Copysign; for negative
        ' im both the sign input and the result are negated. The angle is atan2(im, |re|).
        If (Math.Abs(c.Real) > SqrtMaxDbl OrElse Math.Abs(c.Imaginary) > SqrtMaxDbl) Then

            If c.Imaginary >= 0.0 Then

                Beta = Copysign(Math.Log(Hypot(c.Real / 2.0, c.Imaginary / 2.0)) + M_LN2 * 2.0, c.Real)
            Else
                Beta = -Copysign(Math.Log(Hypot(c.Real / 2.0, c.Imaginary / 2.0)) + M_LN2 * 2.0, -c.Real)
            End If
            Tau_Real = Math.Atan2(c.Imaginary, Math.Abs(c.Real))
        Else
            ' Moderate input: M1 = sqrt(1 - iz) and m2 = sqrt(1 + iz). The real part is asinh of
            ' Im(conj(M1)·m2), and the imaginary part is atan2(im, Re(M1·m2)); z + sqrt(z² + 1) is
            ' never formed. For z = i: M1 = sqrt(2), m2 = 0, giving (0, PI/2).
            Dim M1 As New Complex(1.0 + c.Imaginary, -c.Real)
            Dim m2 As New Complex(1.0 - c.Imaginary, c.Real)
            M1 = Sqrt(M1)
            m2 = Sqrt(m2)
            Beta = ASinh(M1.Real * m2.Imaginary - m2.Real * M1.Imaginary)
            Tau_Real = Math.Atan2(c.Imaginary, M1.Real * m2.Real - M1.Imaginary * m2.Imaginary)
        End If
        Res = New Complex(Beta, Tau_Real)
        Return Res

    End Function
    Public Shared Function ACosh(z As Complex) As Complex
        Dim Res As Complex

        Dim Beta As Double
        Dim Tau_Real As Double
        Dim MaxDbl As Double = Double.MaxValue
        Dim SqrtMaxDbl As Double = Math.Sqrt(MaxDbl) / 4.0

        ' Large input: log(2|z|) as in ASinh, with z's own angle atan2(im, re).
        If (Math.Abs(z.Real) > SqrtMaxDbl OrElse Math.Abs(z.Imaginary) > SqrtMaxDbl) Then
            Beta = Math.Log(Hypot(z.Real / 2.0, z.Imaginary / 2.0)) + M_LN2 * 2.0
            Tau_Real = Math.Atan2(z.Imaginary, z.Real)
        Else
            ' M1 = sqrt(z - 1) and m2 = sqrt(z + 1). The real part is asinh(Re(conj(M1)·m2)) and
            ' the imaginary part is 2·atan2(Im M1, Re m2). For z = 0: M1 ≈ i and m2 = 1, so the
            ' result is about (6e-17, PI/2).
            Dim M1 As New Complex(z.Real - 1.0, z.Imaginary)
            Dim m2 As New Complex(z.Real + 1.0, z.Imaginary)
            M1 = Sqrt(M1)
            m2 = Sqrt(m2)
            Beta = ASinh(M1.Real * m2.Real + M1.Imaginary * m2.Imaginary)
            Tau_Real = 2.0 * Math.Atan2(M1.Imaginary, m2.Real)
        End If
        Res = New Complex(Beta, Tau_Real)
        Return Res
    End Function
#End Region
#Region "Square Roots"

    Public Shared Function Sqrt(ByVal c As Complex) As Complex

        If IsInfinity(c) Then
            ' Mag = Infinity, Arg can be +- Pi or +- Pi/2 depending 
            ' on sign of Re and Im
            Return Complex.ComplexInfinity
        End If

        ' square root of complex -> (sqrt(mag), arg/2)
        Dim mag As Double = c.Magnitude
        ' Halving the principal angle keeps the root in the right half-plane. Sqrt(-4): magnitude
        ' 4 and half-angle PI/2 give about (1.2e-16, 2), not an exact 2i. A NaN part passes the
        ' infinity test and yields NaN.
        Dim arg As Double = c.Argument / 2.0
        Return Math.Sqrt(mag) * New Complex(Math.Cos(arg), Math.Sin(arg))
    End Function
    Public Shared Function Sqrt(ByVal d As Double) As Double

        Return Math.Sqrt(d)
    End Function

    Public Shared Function Square(ByVal c As Complex) As Complex
        ' square (a + bi) = (a * a - b * b) + (2 * a * b)i
        Return New Complex((c.re * c.re) - (c.im * c.im), (2 * c.re * c.im))
    End Function
#End Region
#Region "arithmetic"
    'Complex + Double
    Public Shared Function Add(ByVal C1 As Complex, ByVal C2 As Complex) As Complex
        Return (New Complex(C1.re + C2.re, C1.im + C2.im))
    End Function
    Public Shared Function Add(ByVal C1 As Complex, ByVal C2 As Double) As Complex
        Return (New Complex(C1.re + C2, C1.im))
    End Function
    Public Shared Function Add(ByVal C1 As Double, ByVal C2 As Complex) As Complex
        Return (New Complex(C1 + C2.re, C2.im))
    End Function
    'Complex - Double
    Public Shared Function Subtract(ByVal C1 As Complex, ByVal C2 As Complex) As Complex
        Return (New Complex(C1.re - C2.re, C1.im - C2.im))
    End Function
    Public Shared Function Subtract(ByVal C1 As Complex, ByVal C2 As Double) As Complex
        Return (New Complex(C1.re - C2, C1.im))
    End Function
    Public Shared Function Subtract(ByVal C1 As Double, ByVal C2 As Complex) As Complex
        Return (New Complex(C1 - C2.re, -C2.im))
    End Function
    'Complex * Double
    Public Shared Function Multiply(ByVal C1 As Complex, ByVal C2 As Complex) As Complex
        Return (New Complex(C1.re * C2.re - C1.im * C2.im, (C1.im * C2.re + C1.re * C2.im)))
    End Function
    Public Shared Function Multiply(ByVal C1 As Complex, ByVal C2 As Double) As Complex
        Return (New Complex(C1.re * C2, C1.im * C2))
    End Function
    Public Shared Function Multiply(ByVal C1 As Double, ByVal C2 As Complex) As Complex
        Return (New Complex(C1 * C2.re, C1 * C2.im))
    End Function
    'Complex / Double
    Public Shared Function Divide(ByVal C1 As Complex, ByVal C2 As Complex) As Complex

        ' All three Divide overloads forward to the matching DivideFunction, so zero and infinite
        ' divisors get the same results as with the / operators.
        Return DivideFunction(C1, C2)
    End Function
    Public Shared Function Divide(ByVal C1 As Complex, ByVal C2 As Double) As Complex

        Return DivideFunction(C1, C2)
    End Function
    Public Shared Function Divide(ByVal C1 As Double, ByVal C2 As Complex) As Complex

        Return DivideFunction(C1, C2)
    End Function
#End Region
#Region "Other functions"
    ''' <summary>
    ''' Math.Atan2 returns -PI to PI. With im = -0.0 and a negative re it gives -PI, whereas Log
    ''' returns +PI there.
    ''' </summary>
    Public Shared Function Arg(ByVal C As Complex) As Double

        Return Math.Atan2(C.im, C.re)
    End Function


    ' Exponetiation
    '
    '	is defined thusly:
    '	
    '   z**w = exp(w Log z)
    '
    '	whereas Log z is the principal value
    '		of the logarithm
    '
    Public Shared Function Pow(ByVal C1 As Complex, ByVal C2 As Complex) As Complex
        ' z^w = |z|^a·e^(-bθ)·e^(i(aθ + b·ln|z|)), with w = a + bi and θ = Arg z. Sqrt here is the
        ' Double overload. A zero base with a non-real exponent makes Math.Log(p) negative
        ' infinity, and every part becomes NaN.
        Dim p As Double = Sqrt(C1.re * C1.re + C1.im * C1.im)
        Dim q As Double = Math.Atan2(C1.im, C1.re)
        Dim s As Double = Math.Pow(p, C2.re) * Math.Exp(-C2.im * q)
        ' Skipping Log(p) for a real exponent keeps a zero base from producing 0·(-Infinity) =
        ' NaN, so Pow(0, 2) is (0, 0). Pow(i, 2): p = 1, q = PI/2, t = PI, result about (-1,
        ' 1.2e-16).
        Dim t As Double = C2.re * q + If(C2.im = 0.0, 0.0, C2.im * Math.Log(p))
        Return (New Complex(s * Math.Cos(t), s * Math.Sin(t)))
    End Function
    Public Shared Function Pow(ByVal C1 As Complex, ByVal C2 As Double) As Complex


        ' An exponent of exactly 1 returns the input untouched, with no cos/sin round trip.
        ' Otherwise |c|^n is placed at angle n·θ. Exponent 0 gives (1, 0) even for a zero base,
        ' since Math.Pow(0, 0) is 1. Pow(-1, 0.5) takes the principal angle and is about (6e-17,
        ' 1).
        If C2 = 1 Then
            Return C1
        End If
        Dim p As Double = Sqrt(C1.re * C1.re + C1.im * C1.im)
        Dim q As Double = Math.Atan2(C1.im, C1.re)
        Dim tpr As Double
        tpr = Math.Pow(p, C2)
        Dim tpi As Double
        tpi = (C2 * q)
        Return (New Complex(tpr * Math.Cos(tpi), tpr * Math.Sin(tpi)))
    End Function
    Public Shared Function Pow(ByVal C1 As Double, ByVal C2 As Complex) As Complex


        ' A base of exactly 1 returns 1 with no rounding. With a non-real exponent, a negative base
        ' makes Math.Log NaN and zero gives the Cos of an infinite angle, so both yield NaN parts.
        If C1 = 1 Then
            Return New Complex(1, 0)
        End If
        Dim lnr As Double
        Dim p = C1
        ' For a real exponent lnr stays 0, so the angle is 0 and the result is plain Math.Pow(p,
        ' re). A negative base then gives NaN for a non-integer exponent.
        lnr = If(C2.im = 0.0, 0.0, Math.Log(p))

        Return (New Complex(Math.Pow(p, C2.re) * Math.Cos(C2.im * lnr), Math.Pow(p, C2.re) * Math.Sin(C2.im * lnr)))


    End Function
    Public Shared Function Pow(ByVal d As Double, ByVal e As Double) As Double


        Return Math.Pow(d, e)

    End Function

#End Region
#End Region
#Region "Operand overloading"
#Region "Complex"
    Public Shared Operator +(ByVal c1 As Complex, ByVal c2 As Complex) As Complex
        Return (New Complex(c1.re + c2.re, c1.im + c2.im))
    End Operator
    Public Shared Operator -(ByVal c1 As Complex, ByVal c2 As Complex) As Complex
        Return New Complex(c1.Real - c2.Real, c1.Imaginary - c2.Imaginary)
    End Operator
    Public Shared Operator *(ByVal c1 As Complex, ByVal c2 As Complex) As Complex

        Return (New Complex(c1.re * c2.re - c1.im * c2.im, (c1.im * c2.re + c1.re * c2.im)))
    End Operator
    Public Shared Operator /(ByVal c1 As Complex, ByVal c2 As Complex) As Complex

        Return DivideFunction(c1, c2)

    End Operator
    ''' <summary>
    ''' Same formula as Pow(Complex, Complex), and Sqrt here is also the Double overload.
    ''' </summary>
    Public Shared Operator ^(ByVal c1 As Complex, ByVal c2 As Complex) As Complex
        Dim p As Double = Sqrt(c1.re * c1.re + c1.im * c1.im)
        Dim q As Double = Math.Atan2(c1.im, c1.re)
        Dim s As Double = Math.Pow(p, c2.re) * Math.Exp(-c2.im * q)
        Dim t As Double = c2.re * q + If(c2.im = 0.0, 0.0, c2.im * Math.Log(p))
        Return (New Complex(s * Math.Cos(t), s * Math.Sin(t)))
    End Operator

#End Region
#Region "Double"
    ' Complex + Double
    Public Shared Operator +(ByVal c1 As Complex, ByVal c2 As Double) As Complex
        Return (New Complex(c1.re + c2, c1.im))
    End Operator
    ' Complex - Double
    Public Shared Operator -(ByVal c1 As Complex, ByVal c2 As Double) As Complex
        Return (New Complex(c1.re - c2, c1.im))
    End Operator
    ' Complex * Double
    Public Shared Operator *(ByVal c1 As Complex, ByVal c2 As Double) As Complex
        Return (New Complex(c1.re * c2, c1.im * c2))
    End Operator
    ' Complex / Double
    Public Shared Operator /(ByVal c1 As Complex, ByVal c2 As Double) As Complex

        Return DivideFunction(c1, c2)
    End Operator
    ''' <summary>
    ''' Same as Pow(Complex, Double); VB's ^ on Doubles calls Math.Pow.
    ''' </summary>
    Public Shared Operator ^(ByVal c1 As Complex, ByVal c2 As Double) As Complex


        If c2 = 1 Then
            Return c1
        End If
        Dim p As Double = Math.Sqrt(c1.re * c1.re + c1.im * c1.im)
        Dim q As Double = Math.Atan2(c1.im, c1.re)

        Dim tpr As Double
        tpr = p ^ c2
        Dim tpi As Double
        tpi = (c2 * q)

        Return (New Complex(tpr * Math.Cos(tpi), tpr * Math.Sin(tpi)))
    End Operator
#End Region
#Region "Double,Complex"
    ' Double + Complex
    Public Shared Operator +(ByVal c1 As Double, ByVal c2 As Complex) As Complex

        Return (New Complex(c1 + c2.re, c2.im))
    End Operator
    ' Double - Complex
    Public Shared Operator -(ByVal c1 As Double, ByVal c2 As Complex) As Complex


        Return New Complex(c1 - c2.Real, -c2.Imaginary)
    End Operator
    ' Double * Complex
    Public Shared Operator *(ByVal c1 As Double, ByVal c2 As Complex) As Complex

        Return (New Complex(c1 * c2.re, c1 * c2.im))
    End Operator
    ' Double / Complex
    Public Shared Operator /(ByVal c1 As Double, ByVal c2 As Complex) As Complex

        Return DivideFunction(c1, c2)
    End Operator

    ''' <summary>
    ''' Same as Pow(Double, Complex), including the shortcut for a base of 1.
    ''' </summary>
    Public Shared Operator ^(ByVal c1 As Double, ByVal c2 As Complex) As Complex


        If c1 = 1 Then
            Return New Complex(1, 0)
        End If
        Dim lnr As Double
        Dim p = c1
        lnr = If(c2.im = 0.0, 0.0, Math.Log(p))

        Return (New Complex(Math.Pow(p, c2.re) * Math.Cos(c2.im * lnr), Math.Pow(p, c2.re) * Math.Sin(c2.im * lnr)))
    End Operator

#End Region

#End Region
#Region "ToString"
    ''' <summary>
    ''' Formats as {re, im} with Double.ToString, which uses the current culture's decimal
    ''' separator.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return ("{" + (re.ToString() + (", " + (im.ToString() + "}"))))

    End Function
    ''' <summary>
    ''' Produces re+I*im with the same culture-dependent number text.
    ''' </summary>
    Public Function ToMathematica() As String
        Return (re.ToString() + ("+I*" + im.ToString()))
    End Function
#End Region
#Region "Classic division"
    Private Shared Function DivideFunction(c1 As Complex, c2 As Complex) As Complex


        ' 0/0 gives NaN parts. Any other value over zero gives ComplexInfinity, and any dividend
        ' over a divisor with an infinite part gives 0. The 0/0 test must come before the
        ' zero-divisor test.
        If (c1.Real = 0 AndAlso c1.Imaginary = 0) AndAlso (c2.Real = 0 AndAlso c2.Imaginary = 0) Then
            Return New Complex(Double.NaN, Double.NaN)
        End If
        If c2.im = 0.0 AndAlso c2.re = 0.0 Then

            Return ComplexInfinity
        End If
        If Double.IsInfinity(c2.im) OrElse Double.IsInfinity(c2.re) Then
            Return New Complex(0, 0)
        End If

        Dim re As Double
        Dim im As Double

        Dim C1re As Double = c1.Real
        Dim C1im As Double = c1.Imaginary

        Dim C2re As Double = c2.Real
        Dim C2im As Double = c2.Imaginary
        ' Divides through by the larger divisor part so that neither |c2|² nor a large product is
        ' formed. (1+2i)/(3+4i): |4| > |3|, r = 0.75, denom = 1/6.25 = 0.16, re = 2.75·0.16 =
        ' 0.44, im = 0.5·0.16 = 0.08.
        If Math.Abs(C2im) <= Math.Abs(C2re) Then
            Dim r = C2im / C2re
            Dim denom = 1 / (C2re + C2im * r)
            ' r is zero when C2im is zero or C2im/C2re underflowed. Multiplying by r would then
            ' lose C2im, so C2im is applied after dividing the dividend by C2re.
            If r = 0 Then
                re = (C1re + C2im * (C1im / C2re)) * denom
                im = (C1im - C2im * (C1re / C2re)) * denom
            Else
                re = (C1re + C1im * r) * denom
                im = (C1im - C1re * r) * denom
            End If
        Else
            Dim r = C2re / C2im
            Dim denom = 1 / (C2re * r + C2im)
            ' Same r = 0 handling, with the roles of the divisor parts swapped.
            If r = 0 Then
                re = (C2re * (C1re / C2im) + C1im) * denom
                im = (C2re * (C1im / C2im) - C1re) * denom
            Else
                re = (C1re * r + C1im) * denom
                im = (C1im * r - C1re) * denom
            End If
        End If

        Return (New Complex(re, im))

    End Function
    ''' <summary>
    ''' For a real divisor, after the same zero and infinity checks, each part is divided directly.
    ''' </summary>
    Private Shared Function DivideFunction(c1 As Complex, c2 As Double) As Complex


        If (c1.Real = 0 AndAlso c1.Imaginary = 0) AndAlso c2 = 0 Then
            Return New Complex(Double.NaN, Double.NaN)
        End If
        If c2 = 0.0 Then

            Return ComplexInfinity
        End If
        If Double.IsInfinity(c2) Then
            Return New Complex(0, 0)
        End If

        Dim re As Double
        Dim im As Double

        Dim C1re As Double = c1.Real
        Dim C1im As Double = c1.Imaginary

        re = C1re / c2
        im = C1im / c2

        Return (New Complex(re, im))

    End Function
    ''' <summary>
    ''' Same scaled algorithm as the complex divisor with the dividend's imaginary part fixed at 0,
    ''' so its terms drop out. 1/(2i): r = 0 and denom = 0.5, giving (0, -0.5).
    ''' </summary>
    Private Shared Function DivideFunction(c1 As Double, c2 As Complex) As Complex


        If (c1 = 0) AndAlso (c2.Real = 0 AndAlso c2.Imaginary = 0) Then
            Return New Complex(Double.NaN, Double.NaN)
        End If
        If c2.im = 0.0 AndAlso c2.re = 0.0 Then

            Return ComplexInfinity
        End If
        If Double.IsInfinity(c2.im) OrElse Double.IsInfinity(c2.re) Then
            Return New Complex(0, 0)
        End If

        Dim re As Double
        Dim im As Double

        Dim C2re As Double = c2.Real
        Dim C2im As Double = c2.Imaginary
        If Math.Abs(C2im) <= Math.Abs(C2re) Then
            Dim r = C2im / C2re
            Dim denom = 1 / (C2re + C2im * r)
            If r = 0 Then
                re = c1 * denom
                im = (-C2im * (c1 / C2re)) * denom
            Else
                re = (c1) * denom
                im = -c1 * r * denom
            End If
        Else
            Dim r = C2re / C2im
            Dim denom = 1 / (C2re * r + C2im)
            If r = 0 Then
                re = C2re * (c1 / C2im) * denom
                im = -c1 * denom
            Else
                re = c1 * r * denom
                im = -c1 * denom
            End If

        End If

        Return (New Complex(re, im))
    End Function

#End Region

End Structure
End Namespace
