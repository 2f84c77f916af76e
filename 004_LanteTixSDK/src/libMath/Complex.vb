Namespace libMath

    ''' <summary>
    ''' Provides an implementation for complex numbers.
    ''' </summary>
    Public Structure Complex
        ' Private Fields
        Private re, im As Double    ' The real and imaginary part of the complex number
        ''' <summary>
        ''' ln 2. ASinh and ACosh take the log of the halved magnitude and add 2·M_LN2 to it:
        ''' ln(|z|/2) + 2·ln 2 = ln(2|z|).
        ''' </summary>
        Private Const M_LN2 As Double = 0.693147180559945309417 ' Math.Log(2)

        ''' <summary>
        ''' Represents a double precision floating number for the Euler constant.
        ''' </summary>
        ''' <remarks></remarks>
        Public Const E As Double = 2.718281828459045

        ''' <summary>
        ''' Represents a double precision floating number for PI.
        ''' </summary>
        ''' <remarks></remarks>
        Public Const PI As Double = 3.141592653589793


#Region "Constructors"

        ''' <summary>
        ''' Constructor of the class Complex
        ''' </summary>
        ''' <param name="Real"></param>
        ''' <param name="Imaginary"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal Real As Double, ByVal Imaginary As Double)
            re = Real
            im = Imaginary
        End Sub

        ''' <summary>
        ''' Constructor of the class Complex
        ''' </summary>
        ''' <param name="Real">complex number which provides only Real Part</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal Real As Double)
            re = Real
            im = 0
        End Sub

        ''' <summary>
        ''' Constructor of the class Complex
        ''' </summary>
        ''' <param name="Value">complex number which R/W real and im part</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal Value As Complex)
            ' Complex is a structure, so the copy shares no state with Value, and a later change
            ' to either one does not affect the other.
            re = Value.Real
            im = Value.Imaginary
        End Sub

#End Region

#Region " Factory functions "
        ''' <summary>
        ''' Constructs a complex number through its polar coordinates
        ''' </summary>
        ''' <param name="Magnitude">A double corresponding to the radius</param>
        ''' <param name="Argument">A double corresponding to the argument</param>
        ''' <returns></returns>
        Public Shared Function FromMagAndArg(ByVal Magnitude As Double, ByVal Argument As Double) As Complex
            ' A negative Magnitude yields the point opposite Argument. Math.Cos(PI/2) is about
            ' 6.1e-17, so FromMagAndArg(2, PI/2) returns about (1.2e-16, 2), not exactly (0, 2).
            Dim re As Double = Magnitude * Math.Cos(Argument)
            Dim im As Double = Magnitude * Math.Sin(Argument)

            Return New Complex(re, im)
        End Function

#End Region

#Region "Persistent Properties"

        ''' <summary>
        ''' Property that R/W real part from the class.
        ''' </summary>
        ''' <remarks></remarks>
        Public Property Real() As Double
            Get
                ' set Read access for re
                Return re
            End Get
            Set(ByVal Value As Double)
                ' set Write access for re
                re = Value
            End Set
        End Property

        ''' <summary>
        ''' Property that R/W im part from the class.
        ''' </summary>
        ''' <remarks></remarks>
        Public Property Imaginary() As Double
            Get
                ' set Read access for im
                Return im
            End Get
            Set(ByVal Value As Double)
                ' set Write access for im
                im = Value
            End Set
        End Property

#End Region

#Region " Calculation Methods "


        ''' <summary>
        ''' Calculates the Argument of the complex number
        ''' </summary>
        ''' <value></value>
        ''' <returns>A double that represents the argument of the complex number</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Argument() As Double
            Get
                ' Arg uses Math.Atan2, so the result lies between -PI and PI, and a zero number
                ' yields 0 instead of failing.
                Return Arg(Me)
            End Get
        End Property

        ''' <summary>
        ''' Calculates the Magnitude of the complex number
        ''' </summary>
        ''' <value></value>
        ''' <returns>A double that represents the magnitude of the complex number</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Magnitude() As Double
            Get
                ' The squares are not scaled. They overflow to PositiveInfinity once either part
                ' exceeds about 1.3e154 in size.
                Return Math.Sqrt(re * re + im * im)
            End Get
        End Property

        ''' <summary>
        ''' Creates a Complex structure with real part 0 and imaginary part 1.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared ReadOnly Property ImaginaryOne() As Complex
            Get
                Return New Complex(0.0, 1.0)
            End Get
        End Property

        ''' <summary>
        ''' Creates an instance of the Complex structure whose real and imaginary parts are the value of Double.PositiveInfinity. 
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared ReadOnly Property ComplexInfinity() As Complex
            Get
                ' Both parts are positive infinity whatever the direction. DivideFunction returns
                ' this for a zero divisor, and Sqrt returns it for any infinite input.
                Return New Complex(Double.PositiveInfinity, Double.PositiveInfinity)
            End Get
        End Property

        ''' <summary>
        ''' Creates an instance of the Complex structure whose real part is equal to PI
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared ReadOnly Property ComplexPI() As Complex
            Get
                Return New Complex(PI, 0.0)
            End Get
        End Property

        ''' <summary>
        ''' Creates an instance of the Complex structure whose real part is equal to the value of the constant e.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared ReadOnly Property ComplexE() As Complex
            Get
                Return New Complex(E, 0.0)
            End Get
        End Property

        ''' <summary>
        ''' Returns whether a complex number is infinity or not
        ''' </summary>
        ''' <param name="c">The number to be tested</param>
        ''' <returns>True if the complex number is infinity, false otherwise</returns>
        ''' <remarks></remarks>
        Public Shared Function IsInfinity(ByVal c As Complex) As Boolean
            ' True if either part is infinite, of either sign. NaN parts give False.
            Return Double.IsInfinity(c.re) Or Double.IsInfinity(c.im)
        End Function

#Region "Trigonometric Functions"

        ''' <summary>
        ''' Computes the sin of a complex number
        ''' </summary>
        ''' <param name="c">The complex number</param>
        ''' <returns>A complex number corresponding to sine of the specified complex number</returns>
        ''' <remarks>Implementation based on Rudin's Real and Complex Analysis, Ch.11.11</remarks>
        Public Shared Function Sin(ByVal c As Complex) As Complex
            ' Structure locals start at (0, 0). Every part of q is written before it is read.
            Dim q, w As Complex
            ' store e^(-i*c.im)
            q.re = Math.Exp(-c.im) * Math.Cos(c.re)
            ' q is e^(i·c) in polar form, with magnitude e^(-c.im) and angle c.re. For c.im above
            ' about 745, Math.Exp underflows to 0, and 1/q then becomes ComplexInfinity through
            ' DivideFunction.
            q.im = Math.Exp(-c.im) * Math.Sin(c.re)
            ' compute 1/e^(i*z) - e^(i*z)
            w = q - 1.0R / q
            ' compute the complex sin
            w.re *= -0.5R
            ' sin(c) = w / (2i), and dividing a + bi by 2i gives b/2 - (a/2)i. Scaling re by -1/2
            ' and im by 1/2 and then swapping the two parts produces exactly that. For c = PI/2, q
            ' is i, w is 2i and the result is (1, 0).
            w.im *= 0.5R
            ' swap re and im values
            Dim temp As Double = w.re
            w.re = w.im
            w.im = temp
            Return w
        End Function


        ''' <summary>
        ''' Computes the sin of the value denoted by the specified double-precision floating-point number.
        ''' </summary>
        ''' <param name="d">A number that specifies an angle (measured in radians)</param>
        ''' <returns>The sine of d. If d is equal to Double.NAN, Double.NaNInfinity, or DoubleNegativeInfinity, the method returns Double.NaN. The return value is in the interval [-1, 1].</returns>
        ''' <remarks></remarks>
        Public Shared Function Sin(ByVal d As Double) As Double
            Return Math.Sin(d)
        End Function

        ''' <summary>
        ''' Computes the cos of a complex number
        ''' </summary>
        ''' <param name="c">The complex number</param>
        ''' <returns>A complex number corresponding to cosine of the specified complex number</returns>
        ''' <remarks>Implementation based on Rudin's Real and Complex Analysis, Ch.11.11</remarks>
        Public Shared Function Cos(ByVal c As Complex) As Complex
            Dim q, w As Complex

            ' store e^(-i*c.im)
            q.re = Math.Exp(-c.im) * Math.Cos(c.re)
            q.im = Math.Exp(-c.im) * Math.Sin(c.re)
            ' compute 1/e^(i*z) + e^(i*z)
            w = q + 1.0R / q
            ' compute the complex cos
            w.re *= 0.5R
            ' cos(c) = (q + 1/q)/2, with q = e^(i·c) as in Sin. There is no division by i here, so
            ' the parts are not swapped.
            w.im *= 0.5R
            Return w
        End Function


        ''' <summary>
        ''' Computes the cos of the value denoted by the specified double-precision floating-point number.
        ''' </summary>
        ''' <param name="d">A number that specifies an angle (measured in radians).</param>
        ''' <returns>The cosine of d. If d is equal to Double.NaN, Double.NaNInfinity, or DoublePositiveInfinity, this method returns Double.NaN. The return value is in the interval [-1, 1].</returns>
        ''' <remarks></remarks>
        Public Shared Function Cos(ByVal d As Double) As Double
            Return Math.Cos(d)
        End Function


        ''' <summary>
        ''' Computes the tangent of a complex number
        ''' </summary>
        ''' <param name="c">The complex number</param>
        ''' <returns>A complex number corresponding to the tangent of the specified complex number</returns>
        ''' <remarks>Implementation based on Rudin's Real and Complex Analysis, Ch.11.11</remarks>
        Public Shared Function Tan(ByVal c As Complex) As Complex
            Dim q, w, den As Complex
            ' store e^(-i*c.im)
            q.re = Math.Exp(-c.im) * Math.Cos(c.Real)
            q.im = Math.Exp(-c.im) * Math.Sin(c.Real)
            w = q - 1.0R / q
            den = q + 1.0R / q
            ' tan(c) = (q - 1/q) / (i·(q + 1/q)), and 1/i = -i, which gives the factor
            ' -ImaginaryOne. For c = PI/4, w is i·√2, den is √2 and the result is about (1, 0).
            Return (-1.0R) * ImaginaryOne * (w / den)
        End Function


        ''' <summary>
        ''' Computes the tangent of the specified angle.
        ''' </summary>
        ''' <param name="d">An angle, measured in radians.</param>
        ''' <returns>The tangent of d. If d is equal to Double.NaN,Double.NaNInfinity, or DoubleNegativeInfinity, this method returns Double.NaN.</returns>
        ''' <remarks></remarks>
        Public Shared Function Tan(ByVal d As Double) As Double
            Return Math.Tan(d)
        End Function

#End Region

#Region "Hyperbolic functions"

        ''' <summary>
        ''' Computes the sinus hyperbolic of a complex number
        ''' </summary>
        ''' <param name="c">The complex number</param>
        ''' <returns>A complex number corresponding to the sinus hyperbolic of the specified complex number</returns>
        ''' <remarks>Implementation based on Rudin's Real and Complex Analysis, Ch.11.11</remarks>
        Public Shared Function Sinh(ByVal c As Complex) As Complex
            Dim q, w As Complex
            ' store e^c
            q.re = Math.Exp(c.re) * Math.Cos(c.im)
            ' q is e^c, and sinh(c) = (q - 1/q)/2. For c.re above about 709.78, Math.Exp overflows
            ' and the result holds infinite or NaN parts.
            q.im = Math.Exp(c.re) * Math.Sin(c.im)
            ' compute e^z - e^(-z)
            w = q - 1.0R / q
            w.re *= 0.5R
            w.im *= 0.5R
            Return w
        End Function


        ''' <summary>
        ''' Computes the hyperbolic sine of an angle measured in radians.
        ''' </summary>
        ''' <param name="d">An angle measured in radians.</param>
        ''' <returns>If d is equal to Double.NaN, this method returns Double.NaN; otherwise, it returns the hyperbolic sine of d.</returns>
        ''' <remarks></remarks>
        Public Shared Function Sinh(ByVal d As Double) As Double
            Return Math.Sinh(d)
        End Function


        ''' <summary>
        ''' Computes the cos hyperbolic of a complex number
        ''' </summary>
        ''' <param name="c">The complex number</param>
        ''' <returns>A complex number corresponding to the cos hyperbolic of the specified complex number</returns>
        ''' <remarks>Implementation based on Rudin's Real and Complex Analysis, Ch.11.11</remarks>
        Public Shared Function Cosh(ByVal c As Complex) As Complex
            ' cosh(z) = 1/2*[exp(z)+exp(-z)]
            Dim q, w As Complex
            ' store e^c
            q.re = Math.Exp(c.re) * Math.Cos(c.im)
            ' Same q = e^c as in Sinh; cosh(c) = (q + 1/q)/2.
            q.im = Math.Exp(c.re) * Math.Sin(c.im)
            ' compute e^z + e^(-z)
            w = q + 1.0R / q
            w.re *= 0.5R
            w.im *= 0.5R
            Return w
        End Function

        ''' <summary>
        ''' Computes the hyperbolic cosine of an angle measured in radians.
        ''' </summary>
        ''' <param name="d">An angle measured in radians.</param>
        ''' <returns>If d is equal to Double.NaN, this method returns Double.NaN; otherwise, it returns the hyperbolic cosine of d.</returns>
        ''' <remarks></remarks>
        Public Shared Function Cosh(ByVal d As Double) As Double
            Return Math.Cosh(d)
        End Function


        ''' <summary>
        ''' Computes the tangent hyperbolic of a complex number
        ''' </summary>
        ''' <param name="c">The complex number</param>
        ''' <returns>A complex number corresponding to the tangent hyperbolic of the specified complex number</returns>
        ''' <remarks>Implementation based on Rudin's Real and Complex Analysis, Ch.11.11</remarks>
        Public Shared Function Tanh(ByVal c As Complex) As Complex
            ' tanh(300) is 1 to double precision, and this cutoff keeps the 2·c.re used below
            ' under the point near 710 where Math.Cosh overflows. The imaginary part returned here
            ' is always 0. Math.Sign throws ArithmeticException when c.Imaginary is NaN.
            If Math.Abs(c.re) > 300 Then Return New Complex(Math.Sign(c.Real), Math.Sign(c.Imaginary) * 0)

            ' tanh(x + iy) = (sinh 2x + i·sin 2y) / (cosh 2x + cos 2y). For c = (1, 0) this is
            ' 3.6269 / (1 + 3.7622), about 0.7616.
            Dim tx As Double = 2.0 * c.Real
            Dim ty As Double = 2.0 * c.Imaginary
            Dim ty_sin As Double = Math.Sin(ty)
            Dim ty_cos As Double = Math.Cos(ty)
            Dim tx_sh As Double = Math.Sinh(tx)
            Dim tx_ch As Double = Math.Cosh(tx)

            Dim den As Double = ty_cos + tx_ch

            Dim numx As Double
            ' When the numerator and the denominator round to the same double, the real part is
            ' set to exactly 1.
            If tx_sh = den Then
                numx = 1.0
            Else : numx = tx_sh / den
            End If

            Dim numy As Double = ty_sin / den

            Return New Complex(numx, numy)
        End Function


        ''' <summary>
        ''' Computes the hyperbolic tangent of an angle measured in radians.
        ''' </summary>
        ''' <param name="d">An angle measured in radians.</param>
        ''' <returns>If d is equal to Double.NaN, Double.NaNInfinity, or DoubleNegativeInfinity, this method returns Double.NaN; otherwise, it returns the hyperbolic tangent of d. If d is not equal to NaN, the return value is a value between –1 and +1, inclusive.</returns>
        ''' <remarks></remarks>
        Public Shared Function Tanh(ByVal d As Double) As Double
            Return Math.Tanh(d)
        End Function


        ''' <summary>
        ''' Computes the cotangent hyperbolic of a complex number
        ''' </summary>
        ''' <param name="c">The complex number</param>
        ''' <returns>A complex number representing the cotangent hyperbolic of the given complex number</returns>
        ''' <remarks>Implementation based on Rudin's Real and Complex Analysis, Ch.11.11</remarks>
        Public Shared Function Coth(ByVal c As Complex) As Complex
            ' Same cutoff as in Tanh, since coth(300) is 1 to double precision. The imaginary part
            ' returned here is always 0.
            If Math.Abs(c.re) > 300 Then
                Return New Complex(Math.Sign(c.Real), Math.Sign(c.Imaginary) * 0)
            End If

            Dim tx As Double = 2.0 * c.Real
            Dim ty As Double = 2.0 * c.Imaginary
            Dim ty_sin As Double = Math.Sin(ty)
            Dim ty_cos As Double = Math.Cos(ty)
            Dim tx_sh As Double = Math.Sinh(tx)
            Dim tx_ch As Double = Math.Cosh(tx)

            ' coth(x + iy) = (sinh 2x - i·sin 2y) / (cosh 2x - cos 2y). At c = (0, 0) both the
            ' numerator and den are 0, so both parts come out NaN.
            Dim numi As Double = ty_sin
            Dim numr As Double = tx_sh

            Dim den As Double = tx_ch - ty_cos

            ' Infinity / Infinity would be NaN, so the limit 1 is returned instead.
            If Double.IsInfinity(numr) AndAlso Double.IsInfinity(den) Then Return New Complex(1.0, 0)

            Return New Complex(numr / den, -numi / den)
        End Function


        ''' <summary>
        ''' Computes the hyperbolic cotangent of a value denoted by the specified double-precision floating-point number.
        ''' </summary>
        ''' <param name="d">A number that specifies an angle measured in radians.</param>
        ''' <returns>If d is equal to Double.NaN, Double.NaNInfinity, or DoubleNegativeInfinity, this method returns Double.NaN. If d is equal to DoublePositiveInfinity, it returns +1; if d is equal to DoubleNegativeInfinity, it returns –1.</returns>
        ''' <remarks></remarks>
        Public Shared Function Coth(ByVal d As Double) As Double
            ' d = 0 gives 1 / 0, which is PositiveInfinity.
            Return 1.0 / Math.Tanh(d)
        End Function

#End Region

#Region "Inverse Trigonometric Functions"

        ''' <summary>
        ''' Computes the inverse sin of a complex number.
        ''' </summary>
        ''' <param name="c">The complex number</param>
        ''' <returns>A complex number representing the inverse sinus of the given complex number.</returns>
        ''' <remarks></remarks>
        Public Shared Function ArcSin(ByVal c As Complex) As Complex
            'Asin(z) = Log(i * z + Sqrt(1 - z^2)) * (-i)
            Dim _SquareRoot As Complex = Sqrt(1.0R - Square(c))
            ' i·c is (-c.im, c.re). It is built directly rather than through a complex multiply.
            Dim _Multiplication As Complex = New Complex(-c.im, c.re)
            Dim _Log As Complex = Log(_Multiplication + _SquareRoot)
            'multiply with(-i)
            Return New Complex(_Log.im, -_Log.re)
        End Function


        ''' <summary>
        ''' Computes the arc sine of the specified value, which is the angle whose sine is equal to the specified value.
        ''' </summary>
        ''' <param name="d">A number representing a sine, where d must be greater than or equal to -1, but less than or equal to 1.</param>
        ''' <returns>The arc sine of d. If d is equal to Double.NaN, Double.NaNInfinity, or DoubleNegativeInfinity, or if d is less than -1 or greater than 1, the method returns Double.NaN. The return value is expressed in radians and ranges from –Math.PI/2 to Math.PI/2.</returns>
        ''' <remarks></remarks>
        Public Shared Function ArcSin(ByVal d As Double) As Double
            Return Math.Asin(d)
        End Function


        ''' <summary>
        ''' Computes the inverse cosine of a complex number.
        ''' </summary>
        ''' <param name="c">The complex number</param>
        ''' <returns>A complex number representing the inverse cosine of the given complex number.</returns>
        ''' <remarks></remarks>
        Public Shared Function ArcCos(ByVal c As Complex) As Complex
            ' Acos(z) = Log(z + i * Sqrt(1 - z^2)) * (-i)
            Dim _SquareRoot As Complex = Sqrt(1.0R - Square(c))
            Dim _Multiplication As Complex = ImaginaryOne * _SquareRoot
            Dim _Log As Complex = Log(c + _Multiplication)
            ' Multiplying a + bi by -i gives b - ai. So the parts of the log are swapped and the
            ' new imaginary part is negated.
            Return New Complex(_Log.im, -_Log.re)
        End Function


        ''' <summary>
        ''' Computes the arc cosine of the specified value, the angle whose cosine equals the specified value.
        ''' </summary>
        ''' <param name="d">A number representing a cosine, where d must be greater than or equal to -1, but less than or equal to 1.</param>
        ''' <returns>The arc cosine of d. If d is equal to Double.NaN, Double.NaNInfinity, or DoubleNegativeInfinity, or if d is less than -1 or greater than 1, the method returns Double.NaN.  The return value is expressed in radians and ranges from 0 to Math.PI.</returns>
        ''' <remarks></remarks>
        Public Shared Function ArcCos(ByVal d As Double) As Double
            Return Math.Acos(d)
        End Function


        ''' <summary>
        ''' Computes the inverse tangent of a complex number.
        ''' </summary>
        ''' <param name="c">The complex number</param>
        ''' <returns>A complex number representing the inverse tangent of the given complex number.</returns>
        ''' <remarks></remarks>
        Public Shared Function ArcTan(ByVal c As Complex) As Complex
            'Atan(z) = Log([1 - i * z] / [1 + i * z]) * 1/2i)
            Dim _Numerator As Complex = New Complex(1.0R - c.im, c.re)
            Dim _Denominator As Complex = New Complex(1.0R + c.im, -c.re)
            ' _Numerator is 1 + i·c and _Denominator is 1 - i·c, and the result is (-i/2) times
            ' the Log of their quotient. At c = i the quotient is 0, Log gives a real part of
            ' -Infinity, and the result's imaginary part is PositiveInfinity.
            Dim _Log As Complex = Log(_Numerator / _Denominator)
            ' multiply with(-i/2)
            Return New Complex(0.5R * _Log.im, -0.5R * _Log.re)
        End Function


        ''' <summary>
        ''' Returns the angle whose tangent is the specified number.
        ''' </summary>
        ''' <param name="d">A number representing a tangent.</param>
        ''' <returns>The arc tangent of d. If d is equal to Double.NaN, Double.NaNInfinity, or DoubleNegativeInfinity, this method returns Double.NaN. The returned angle is in the range -Math.PI/2 through Math.PI/2.</returns>
        ''' <remarks></remarks>
        Public Shared Function ArcTan(ByVal d As Double) As Double
            Return Math.Atan(d)
        End Function

        ''' <summary>
        ''' Returns the angle whose hyperbolic sine is the specified number.
        ''' </summary>
        ''' <param name="d">A number representing a hyperbolic sine.</param>
        ''' <returns>The angle whose hyperbolic sine is d.</returns>
        ''' <remarks></remarks>
        Public Shared Function ASinh(ByVal d As Double) As Double
            ' For d = 1 this is ln(1 + √2), about 0.8814.
            If d < 0 Then Return -ASinh(-d)
            Return Math.Log(d + Math.Sqrt(d * d + 1))
        End Function

        ''' <summary>
        ''' Returns the angle whose hyperbolic cosine is the specified number.
        ''' </summary>
        ''' <param name="d">A number representing a hyperbolic cosine, where d must be greater than or equal to 1, but less than or equal to Double.MaxValue.</param>
        ''' <returns>The angle whose hyperbolic cosine is d. If d is equal to Double.NaN, Double.NaNInfinity, or Double.NegativeInfinity, returns Double.NaN. If d is less than 1, returns Double.NaN. If d is equal to Double.PositiveInfinity, returns Double.PositiveInfinity.</returns>
        ''' <remarks></remarks>
        Public Shared Function ACosh(ByVal d As Double) As Double
            ' Any d below 1 gives NaN, because either the square root or the log argument is
            ' negative. ACosh(2) = ln(2 + √3), about 1.3170.
            Return Math.Log(d + Math.Sqrt(d * d - 1))
        End Function

        ''' <summary>
        ''' Returns the angle whose hyperbolic tangent is the specified number.
        ''' </summary>
        ''' <param name="d">A number representing a hyperbolic tangent, where d must be greater than or equal to -1, but less than or equal to 1.</param>
        ''' <returns>The angle whose hyperbolic tangent is d. If d is equal to Double.NaN, Double.NaNInfinity, or DoubleNegativeInfinity, this method returns Double.NaN. The returned angle is in the range DoubleNegativeInfinity through Double.PositiveInfinity.</returns>
        ''' <remarks></remarks>
        Public Shared Function ATanh(ByVal d As Double) As Double
            ' (1 + d)/(1 - d) for d = 0.5 gives 3, and
            ' ln(3)/2 is about 0.5493.
            Return (Math.Log((1 + d) / (1 - d))) / 2
        End Function

        ''' <summary>
        ''' Returns a value with the magnitude of x and the sign of y.
        ''' </summary>
        ''' <param name="x"></param>
        ''' <param name="y"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Shared Function Copysign(ByVal x As Double, ByVal y As Double) As Double
            ' A zero y takes its sign from 1/y, so -0.0 gives -|x| and +0.0 gives |x|. A NaN y
            ' makes Math.Sign throw ArithmeticException.
            If y = 0.0 Then Return If(1.0 / y < 0.0, -Math.Abs(x), Math.Abs(x))
            Return Math.Sign(y) * Math.Abs(x)
        End Function


        ''' <summary>
        ''' Computes the log(1+x), with higher precision at x.
        ''' </summary>
        ''' <param name="x"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Shared Function Log1p(ByVal x As Double) As Double
            Dim u As Double = 1.0 + x
            If u = 0.0 Then Return Math.Log(u)
            ' The second term corrects the rounding of 1 + x. For x = 1e-20, u is exactly 1 and
            ' Math.Log(u) is 0, but the correction returns 1e-20.
            Return Math.Log(u) - (((u - 1) - x) / u)
        End Function

        ''' <summary>
        ''' Returns the square root of the sum of squares of x and y.
        ''' </summary>
        ''' <param name="x"></param>
        ''' <param name="y"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Shared Function Hypot(ByVal x As Double, ByVal y As Double) As Double
            Dim fx, fy, fmin As Double
            fx = Math.Abs(x)
            fy = Math.Abs(y)
            fmin = Math.Min(fx, fy)
            fx = Math.Max(fx, fy)
            ' Dividing by the larger part keeps fmin in [0, 1], so its square cannot overflow.
            ' Hypot(3, 4) = 4·√(1 + 0.75²) = 5. If both arguments are zero, this is 0/0 and the
            ' result is NaN.
            fmin /= fx
            Return fx * Math.Sqrt(1.0 + fmin * fmin)
        End Function

        ''' <summary>
        ''' Computes the inverse hyperbolic tan of a complex number.
        ''' </summary>
        ''' <param name="c">The complex number</param>
        ''' <returns>A complex number representing the inverse tangent hyperbolic of the given complex number.</returns>
        ''' <remarks>Implementation taken from Freebsd's libm source code</remarks>
        Public Shared Function ATanh(ByVal c As Complex) As Complex
            Dim max_value As Double
            Dim A, rho, sqrt_ax, I, R As Double

            max_value = Double.MaxValue
            ' rho is a quarter of √Double.MaxValue, about 3.35e153. Values up to rho can be
            ' squared and summed without overflow; larger ones take the first branch.
            rho = Math.Sqrt(max_value) / 4.0
            sqrt_ax = 4.0 / max_value
            I = 1.0 / rho
            R = c.Real
            A = c.Imaginary
            Dim square_of_one_minus_r As Double = (1.0 - R) * (1.0 - R)
            Dim imaginary_part As Double = Math.Abs(A)

            ' For large |z|, atanh(z) ≈ 1/z ± i·PI/2, with the sign taken from c.Imaginary. A zero
            ' c.Imaginary gives +PI/2 for +0.0 and -PI/2 for -0.0.
            If (R > rho OrElse imaginary_part > rho) Then
                R = (1.0R / c).Real
                I = Copysign(Math.PI / 2.0, A)
            ElseIf (R = 1.0 And imaginary_part < Math.Sqrt(sqrt_ax)) Then
                ' At z = 1 exactly, the real part is PositiveInfinity and the imaginary part is A
                ' itself, a signed zero.
                If (imaginary_part = 0.0) Then
                    R = Double.PositiveInfinity
                    I = A
                Else
                    R = -Math.Log(Math.Sqrt(imaginary_part) / Math.Sqrt(Hypot(imaginary_part, 2.0)))
                    I = Copysign(Math.Atan2(2.0, -imaginary_part) / 2.0, A)
                End If
            Else
                Dim shifted_imaginary As Double

                shifted_imaginary = imaginary_part + I
                Dim z As New Complex((1.0 - R) * (1.0 + R) - shifted_imaginary * shifted_imaginary, 2.0 * A)
                ' Re(atanh z) = ¼·ln(((1+x)² + y²)/((1-x)² + y²)), which equals ¼·Log1p(4x/((1-x)²
                ' + y²)). For z = 0.5: 4·0.5/0.25 = 8, Log1p(8) = ln 9 ≈ 2.1972, and 2.1972/4 ≈
                ' 0.5493.
                R = Log1p(4.0 * R / (square_of_one_minus_r + imaginary_part * imaginary_part)) / 4.0
                ' Im(atanh z) is half the argument of ((1 - x)(1 + x) - y², 2y). For z = 0.5 that
                ' point is (0.75, 0), so the imaginary part is 0.
                I = z.Argument / 2.0
            End If

            Return New Complex(R, I)
        End Function


        ''' <summary>
        ''' Computes the inverse hyperbolic sin of a complex number.
        ''' </summary>
        ''' <param name="c">The complex number</param>
        ''' <returns>A complex number representing the inverse hyperbolic sinus of the given complex number.</returns>
        ''' <remarks>Implementation taken from Freebsd's libm source code</remarks>
        Public Shared Function ASinh(ByVal c As Complex) As Complex
            Dim rho As Double
            Dim cx, cy, cz As Complex

            rho = Math.Sqrt(Double.MaxValue) / 4.0

            ' Past rho, asinh(z) ≈ ln(2z). The real part is ln(2|z|) with the sign of c.Real, and
            ' the imaginary part is atan2(c.Imaginary, |c.Real|). Halving both parts keeps the
            ' result of Hypot finite even when both parts are near Double.MaxValue.
            If (Math.Abs(c.Real) > rho OrElse Math.Abs(c.Imaginary) > rho) Then
                If (c.Imaginary >= 0.0) Then
                    cx.Real = Copysign(Math.Log(Hypot(c.Real / 2.0, c.Imaginary / 2)) + M_LN2 * 2.0, c.Real)
                Else
                    cx.Real = -Copysign(Math.Log(Hypot(c.Real / 2.0, c.Imaginary / 2)) + M_LN2 * 2.0, -c.Real)
                End If
                cx.Imaginary = Math.Atan2(c.Imaginary, Math.Abs(c.Real))
            Else
                ' cy becomes Sqrt(1 - i·c), and cz below becomes Sqrt(1 + i·c).
                ' Both parts of the result are formed from their products.
                cy.Real = 1.0 + c.Imaginary
                cy.Imaginary = -c.Real
                cy = Sqrt(cy)

                cz.Real = 1.0 - c.Imaginary
                cz.Imaginary = c.Real
                cz = Sqrt(cz)

                ' This calls the Double overload of ASinh. For c = 1, the two roots are about
                ' (1.0987, ∓0.4551), the argument is 2·0.5 = 1, and ASinh(1) ≈ 0.8814. The
                ' imaginary part is atan2(0, 1.4142) = 0.
                cx.Real = ASinh(cy.Real * cz.Imaginary - cz.Real * cy.Imaginary)
                cx.Imaginary = Math.Atan2(c.Imaginary, cy.Real * cz.Real - cy.Imaginary * cz.Imaginary)
            End If

            Return cx
        End Function


        ''' <summary>
        ''' Computes the inverse hyperbolic cos of a complex number.
        ''' </summary>
        ''' <param name="c">The complex number</param>
        ''' <returns>The complex number representing the inverse hyperbolic cos of the given complex number.</returns>
        ''' <remarks>Implementation taken from Freebsd's libm source code</remarks>
        Public Shared Function ACosh(ByVal c As Complex) As Complex
            Dim rho As Double
            Dim cx, cy, cz As Complex

            rho = Math.Sqrt(Double.MaxValue) / 4.0

            ' Past rho, acosh(z) ≈ ln(2z). The real part is ln(2|z|) and the imaginary part is the
            ' argument of c.
            If Math.Abs(c.Real) > rho OrElse Math.Abs(c.Imaginary) > rho Then
                cx.Real = Math.Log(Hypot(c.Real / 2.0, c.Imaginary / 2)) + M_LN2 * 2.0
                cx.Imaginary = Math.Atan2(c.Imaginary, c.Real)
            Else
                ' cy becomes Sqrt(c - 1), and cz becomes Sqrt(c + 1). For c = 2
                ' they are 1 and √3, so the real part is ASinh(1.7321) ≈ 1.3170 and the imaginary
                ' part is 2·atan2(0, 1.7321) = 0.
                cy.Real = c.Real - 1.0
                cy.Imaginary = c.Imaginary
                cy = Sqrt(cy)

                cz.Real = c.Real + 1.0
                cz.Imaginary = c.Imaginary
                cz = Sqrt(cz)

                cx.Real = ASinh(cy.Real * cz.Real + cy.Imaginary * cz.Imaginary)
                cx.Imaginary = 2.0 * Math.Atan2(cy.Imaginary, cz.Real)
            End If

            Return cx
        End Function

#End Region

#Region "Exp and Log"

        ''' <summary>
        ''' Computes e^c
        ''' </summary>
        ''' <param name="c">A complex number representing the exponent.</param>
        ''' <returns>A complex number describing e^c</returns>
        ''' <remarks></remarks>
        Public Shared Function Exp(ByVal c As Complex) As Complex
            ' Math.Exp(c.re) overflows to PositiveInfinity for c.re above about 709.78. With c.im
            ' = 0, the imaginary part is then Infinity·0, which is NaN.
            Dim re As Double = Math.Exp(c.re) * Math.Cos(c.im)
            Dim im As Double = Math.Exp(c.re) * Math.Sin(c.im)

            Return New Complex(re, im)
        End Function


        ''' <summary>
        ''' Returns e raised to the specified power.
        ''' </summary>
        ''' <param name="d">A number specifying a power.</param>
        ''' <returns>The number e raised to the power d. If d equals Math.Double.NaN or Double.PositiveInfinity, that value is returned. If d equals Double.NegativeInfinity, 0 is returned.</returns>
        ''' <remarks></remarks>
        Public Shared Function Exp(ByVal d As Double) As Double
            Return Math.Exp(d)
        End Function

        ''' <summary>
        ''' Computes the natural logarithm of a complex number (ln(z))
        ''' </summary>
        ''' <param name="c">The complex number (the argument does not take the value zero)</param>
        ''' <returns>A complex number representing the natural logarithm of the given complex number.</returns>
        ''' <remarks></remarks>
        Public Shared Function Log(ByVal c As Complex) As Complex
            Dim arg As Double
            ' Principal logarithm, with the argument in (-PI, PI]. On the negative real axis, +0
            ' and -0 imaginary parts both give PI, because -0 >= 0 is True. Log(-1) is (0, PI).
            If (c.re > 0.0R) Then
                arg = Math.Atan(c.im / c.re)
            ElseIf (c.re < 0.0R) Then
                If (c.im >= 0.0R) Then
                    arg = PI + Math.Atan(c.im / c.re)
                Else
                    arg = -PI + Math.Atan(c.im / c.re)
                End If
            ElseIf c.im > 0.0R Then
                arg = PI / 2.0R
            Else
                ' A zero input lands here. The result is (-Infinity, -PI/2), since Math.Log(0) is
                ' NegativeInfinity.
                arg = -PI / 2.0R
            End If

            ' The real part is ln|c|, taken as half the log of the squared magnitude. Parts above
            ' about 1.3e154 overflow the square and give PositiveInfinity.
            Return New Complex(0.5R * Math.Log(c.re * c.re + c.im * c.im), arg)
        End Function


        ''' <summary>
        ''' Returns the natural (base e) logarithm of a specified number.
        ''' </summary>
        ''' <param name="d">A number whose logarithm is to be found.</param>
        ''' <returns>
        ''' One of the values in the following table.
        ''' parameter 	value 	return value
        ''' d 	Positive 	The natural logarithm of d.
        ''' Zero 	Double.NegativeInfinity
        ''' Negative 	Double.NaN
        ''' Equal to Double.NaN 	Double.NaN
        ''' Equal to Double.PositiveInfinity 	Double.PositiveInfinity
        ''' </returns>
        ''' <remarks></remarks>
        Public Shared Function Log(ByVal d As Double) As Double
            Return Math.Log(d)
        End Function

        ''' <summary>
        ''' Computes the base-10 logarithm of a complex number
        ''' </summary>
        ''' <param name="c">The complex number (the argument does not take the value zero)</param>
        ''' <returns>A complex number representing  the  base-10  logarithm of the given complex number.</returns>
        ''' <remarks></remarks>
        Public Shared Function Log10(ByVal c As Complex) As Complex
            ' Dividing both parts by ln 10 (about 2.3026) converts the base. Log10(-100) is (2,
            ' PI/ln 10), about (2, 1.3644).
            Return Log(c) / Math.Log(10.0R)
        End Function


        ''' <summary>
        ''' Returns the base 10 logarithm of a specified number.
        ''' </summary>
        ''' <param name="d">A number whose logarithm is to be found. If d &gt; 0, the method returns the base 10 logarithm of d; If d = 0, the method returns NegativeInfinity. If d &lt; 0 or d is equal to NaN, the method returns NaN.</param>
        ''' <returns>One of the values.</returns>
        ''' <remarks></remarks>
        Public Shared Function Log10(ByVal d As Double) As Double
            Return Math.Log10(d)
        End Function

#End Region

#Region "Sqrt"

        ''' <summary>
        ''' Converts an incoming double precision floating number to a Complex floating number
        ''' </summary>
        ''' <param name="value">The number to be converted</param>
        ''' <returns>The new Complex number</returns>
        ''' <remarks></remarks>
        Public Shared Widening Operator CType(ByVal value As Double) As Complex
            ' This operator is Widening, so Visual Basic converts a Double to Complex implicitly
            ' wherever a Complex is expected, even under Option Strict On.
            Return New Complex(value)
        End Operator

        ''' <summary>
        ''' Computes the square root of a complex number
        ''' </summary>
        ''' <param name="c">The complex number</param>
        ''' <returns>The resulting complex number</returns>
        ''' <remarks></remarks>
        Public Shared Function Sqrt(ByVal c As Complex) As Complex
            ' Any infinite part, of either sign, returns ComplexInfinity. NaN parts pass through
            ' and give NaN.
            If (IsInfinity(c)) Then
                Return ComplexInfinity
            End If
            Dim r As Double = c.Magnitude
            Dim re, im As Double
            ' Halving the argument gives the principal root, with theta between -PI/2 and PI/2.
            ' Sqrt(-4) has r = 4 and theta = PI/2, giving about (1.2e-16, 2) rather than exactly
            ' (0, 2).
            Dim theta As Double = c.Argument / 2.0
            re = Math.Sqrt(r) * Math.Cos(theta)
            im = Math.Sqrt(r) * Math.Sin(theta)
            Return New Complex(re, im)
        End Function

        ''' <summary>
        ''' Returns the square root of a specified number.
        ''' </summary>
        ''' <param name="d">The number whose square root is to be found.</param>
        ''' <returns>One of the values in the following table.
        ''' d 	Sqrt(d) 	Description
        ''' Zero or positive 	The positive square root of d. 		Returns Double.
        ''' Negative 	NaN 		Returns Double.NaN.
        ''' Equals NaN 	NaN 		Returns Double.NaN.
        ''' Equals PositiveInfinity 	PositiveInfinity 		Returns PositiveInfinity. </returns>
        ''' <remarks></remarks>
        Public Shared Function Sqrt(ByVal d As Double) As Double
            Return Math.Sqrt(d)
        End Function

        ''' <summary>
        ''' Computes the square of a complex number
        ''' </summary>
        ''' <param name="c">The complex number</param>
        ''' <returns>The resulting complex number</returns>
        ''' <remarks></remarks>
        Public Shared Function Square(ByVal c As Complex) As Complex
            ' (a + bi)² = (a² - b²) + 2ab·i.
            Return New Complex(c.re * c.re - c.im * c.im, 2 * c.re * c.im)
        End Function

#End Region

#Region "Add / Subtract / Multiply / Divide"

        ''' <summary>
        ''' Computes the sum of two complex numbers
        ''' </summary>
        ''' <param name="C1">The first complex number</param>
        ''' <param name="C2">The second complex number</param>
        ''' <returns>The resulting complex number</returns>
        ''' <remarks></remarks>
        Public Shared Function Add(ByVal C1 As Complex, ByVal C2 As Complex) As Complex
            Return New Complex(C1.re + C2.re, C1.im + C2.im)
        End Function

        ''' <summary>
        ''' Computes the sum between a complex number and a scalar
        ''' </summary>
        ''' <param name="C1">The complex number</param>
        ''' <param name="C2">The scalar</param>
        ''' <returns>The resulting complex number</returns>
        ''' <remarks></remarks>
        Public Shared Function Add(ByVal C1 As Complex, ByVal C2 As Double) As Complex
            Return New Complex(C1.re + C2, C1.im)
        End Function

        ''' <summary>
        ''' Computes the sum between a complex number and a scalar
        ''' </summary>
        ''' <param name="C1">The scalar</param>
        ''' <param name="C2">The complex number</param>
        ''' <returns>The resulting complex number</returns>
        ''' <remarks></remarks>
        Public Shared Function Add(ByVal C1 As Double, ByVal C2 As Complex) As Complex
            Return New Complex(C1 + C2.re, C2.im)
        End Function


        ''' <summary>
        ''' Computes the difference between two complex numbers
        ''' </summary>
        ''' <param name="C1">The first complex number</param>
        ''' <param name="C2">The second complex number</param>
        ''' <returns>The resulting complex number</returns>
        ''' <remarks></remarks>
        Public Shared Function Subtract(ByVal C1 As Complex, ByVal C2 As Complex) As Complex
            Return New Complex(C1.re - C2.re, C1.im - C2.im)
        End Function

        ''' <summary>
        ''' Computes the difference between a complex number and a scalar
        ''' </summary>
        ''' <param name="C1">The complex number</param>
        ''' <param name="C2">The scalar</param>
        ''' <returns>The resulting complex number</returns>
        ''' <remarks></remarks>
        Public Shared Function Subtract(ByVal C1 As Complex, ByVal C2 As Double) As Complex
            Return New Complex(C1.re - C2, C1.im)
        End Function

        ''' <summary>
        ''' Computes the difference between a complex number and a scalar
        ''' </summary>
        ''' <param name="C1">The scalar</param>
        ''' <param name="C2">The complex number</param>
        ''' <returns>The resulting complex number</returns>
        ''' <remarks></remarks>
        Public Shared Function Subtract(ByVal C1 As Double, ByVal C2 As Complex) As Complex
            Return New Complex(C1 - C2.re, -C2.im)
        End Function


        ''' <summary>
        ''' Computes the product of two complex numbers
        ''' </summary>
        ''' <param name="C1">The first complex number</param>
        ''' <param name="C2">The second complex number</param>
        ''' <returns>The resulting complex number</returns>
        ''' <remarks></remarks>
        Public Shared Function Multiply(ByVal C1 As Complex, ByVal C2 As Complex) As Complex
            Return New Complex(C1.re * C2.re - C1.im * C2.im, C1.im * C2.re + C1.re * C2.im)
        End Function

        ''' <summary>
        ''' Computes the product between a complex number and a scalar
        ''' </summary>
        ''' <param name="C1">The complex number</param>
        ''' <param name="C2">The scalar</param>
        ''' <returns>The resulting complex number</returns>
        ''' <remarks></remarks>
        Public Shared Function Multiply(ByVal C1 As Complex, ByVal C2 As Double) As Complex
            Return New Complex(C1.re * C2, C1.im * C2)
        End Function

        ''' <summary>
        ''' Computes the product between a complex number and a scalar
        ''' </summary>
        ''' <param name="C1">The scalar</param>
        ''' <param name="C2">The complex number</param>
        ''' <returns>The resulting complex number</returns>
        ''' <remarks></remarks>
        Public Shared Function Multiply(ByVal C1 As Double, ByVal C2 As Complex) As Complex
            Return New Complex(C1 * C2.re, C1 * C2.im)
        End Function


        ''' <summary>
        ''' Computes the division between two complex numbers (C1 / C2)
        ''' </summary>
        ''' <param name="C1">The numerator complex number</param>
        ''' <param name="C2">The denominator complex number</param>
        ''' <returns>The resulting complex number</returns>
        ''' <remarks></remarks>
        Public Shared Function Divide(ByVal C1 As Complex, ByVal C2 As Complex) As Complex
            Return DivideFunction(C1, C2)
        End Function

        ''' <summary>
        ''' Computes the division between a complex number and a scalar (C1 / C2)
        ''' </summary>
        ''' <param name="C1">The numerator complex number</param>
        ''' <param name="C2">The denominator scalar</param>
        ''' <returns>The resulting complex number</returns>
        ''' <remarks></remarks>
        Public Shared Function Divide(ByVal C1 As Complex, ByVal C2 As Double) As Complex
            Return DivideFunction(C1, C2)
        End Function

        ''' <summary>
        ''' Computes the division between a complex number and a scalar (C1 / C2)
        ''' </summary>
        ''' <param name="C1">The numerator scalar</param>
        ''' <param name="C2">The denominator complex number</param>
        ''' <returns>The resulting complex number</returns>
        ''' <remarks></remarks>
        Public Shared Function Divide(ByVal C1 As Double, ByVal C2 As Complex) As Complex
            Return DivideFunction(C1, C2)
        End Function

#End Region

#Region "Arg and Pow"

        ''' <summary>
        ''' Computes the argument of a complex number
        ''' </summary>
        ''' <param name="c">The complex number (the argument does not take the value zero)</param>
        ''' <returns>A double representing the argument of the given complex number.</returns>
        ''' <remarks></remarks>
        Public Shared Function Arg(ByVal c As Complex) As Double
            Return Math.Atan2(c.im, c.re)
        End Function


        ''' <summary>
        ''' Computes the power to a complex number x^a
        ''' </summary>
        ''' <param name="C1">The base complex number (the argument does not take the value zero)</param>
        ''' <param name="C2">The exponent complex number</param>
        ''' <returns>The resulting complex number</returns>
        ''' <remarks></remarks>
        Public Shared Function Pow(ByVal C1 As Complex, ByVal C2 As Complex) As Complex
            ' With z = r·e^(iθ), w = a + bi and ψ = a·θ + b·ln r, z^w = r^a·e^(-b·θ)·(cos ψ +
            ' i·sin ψ). Sqrt here is the Double overload. With a non-real exponent the base must
            ' not be zero, because ln 0 is -Infinity inside psi.
            Dim modul As Double = Sqrt(C1.re * C1.re + C1.im * C1.im)
            Dim theta As Double = Math.Atan2(C1.im, C1.re)
            Dim aux As Double = Math.Pow(modul, C2.re) * Math.Exp(-C2.im * theta)
            Dim psi As Double = C2.re * theta + If(C2.im = 0.0, 0.0, C2.im * Math.Log(modul))
            Return New Complex(aux * Math.Cos(psi), aux * Math.Sin(psi))
        End Function

        ''' <summary>
        ''' Computes the power to a complex number x^a
        ''' </summary>
        ''' <param name="C1">The base complex number (the argument does not take the value zero)</param>
        ''' <param name="C2">The exponent scalar</param>
        ''' <returns>The resulting complex number</returns>
        ''' <remarks></remarks>
        Public Shared Function Pow(ByVal C1 As Complex, ByVal C2 As Double) As Complex
            ' An exponent of exactly 1 skips the polar round trip, which would otherwise turn (-1,
            ' 0) into about (-1, 1.2e-16).
            If (C2 = 1.0R) Then
                Return C1
            End If

            Dim modul As Double = Sqrt(C1.re * C1.re + C1.im * C1.im)
            Dim theta As Double = Math.Atan2(C1.im, C1.re)
            ' A zero base gives (0, 0) for positive C2, since Math.Atan2(0, 0) is 0 and
            ' Math.Pow(0, C2) is 0.
            Dim aux As Double = Math.Pow(modul, C2)
            Dim psi As Double = C2 * theta
            Return New Complex(aux * Math.Cos(psi), aux * Math.Sin(psi))
        End Function

        ''' <summary>
        ''' Computes the power to a complex number a^c
        ''' </summary>
        ''' <param name="C1">The base scalar</param>
        ''' <param name="C2">The exponent complex number</param>
        ''' <returns>The resulting complex number</returns>
        ''' <remarks></remarks>
        Public Shared Function Pow(ByVal C1 As Double, ByVal C2 As Complex) As Complex
            ' A base of exactly 1 returns (1, 0) directly.
            If (C1 = 1.0R) Then
                Return New Complex(1.0R, 0.0R)
            End If

            ' C1 serves as the modulus with angle 0. With a non-real exponent a negative C1 makes
            ' Math.Log return NaN. 2^i gives (cos ln 2, sin ln 2), about (0.7692, 0.6390).
            Dim modul As Double = C1
            Dim aux As Double = Math.Pow(modul, C2.re)
            Dim psi As Double = If(C2.im = 0.0, 0.0, C2.im * Math.Log(modul))
            Return New Complex(aux * Math.Cos(psi), aux * Math.Sin(psi))
        End Function

        ''' <summary>
        ''' Returns a specified number raised to the specified power.
        ''' </summary>
        ''' <param name="d">The number to be raised to a power.</param>
        ''' <param name="e">The number that specifies a power.</param>
        ''' <returns>The number d raised to the power e.</returns>
        ''' <remarks></remarks>
        Public Shared Function Pow(ByVal d As Double, ByVal e As Double) As Double
            Return Math.Pow(d, e)
        End Function


#End Region

#End Region

#Region " Operators"

#Region "Addition"

        ''' <summary>
        ''' Operator that Add two complexes
        ''' </summary>
        ''' <param name="c1"> first complex number </param>
        ''' <param name="c2"> second complex number </param>
        ''' <returns>The sum of the two complex numbers</returns>
        ''' <remarks></remarks>
        Public Shared Operator +(ByVal c1 As Complex, ByVal c2 As Complex) As Complex
            Dim re As Double = c1.re + c2.re
            Dim im As Double = c1.im + c2.im
            Return New Complex(re, im)
        End Operator

#End Region

#Region "Subtraction"

        ''' <summary>
        ''' Operator that Substract two complexes
        ''' </summary>
        ''' <param name="c1"> first complex number </param>
        ''' <param name="c2"> second complex number </param>
        ''' <returns>The difference of the two complex numbers</returns>
        ''' <remarks></remarks>
        Public Shared Operator -(ByVal c1 As Complex, ByVal c2 As Complex) As Complex
            Return New Complex(c1.Real - c2.Real, c1.Imaginary - c2.Imaginary)
        End Operator

#End Region

#Region "Multiplication"

        ''' <summary>
        ''' Operator that Multiply two complexes
        ''' </summary>
        ''' <param name="c1"> first complex number </param>
        ''' <param name="c2"> second complex number </param>
        ''' <returns>The product of the two complex numbers</returns>
        ''' <remarks></remarks>
        Public Shared Operator *(ByVal c1 As Complex, ByVal c2 As Complex) As Complex
            Dim re As Double = c1.re * c2.re - c1.im * c2.im
            Dim im As Double = c1.im * c2.re + c1.re * c2.im
            Return New Complex(re, im)
        End Operator

#End Region

#Region "Division"

        ''' <summary>
        ''' Operator that Divides two complexes
        ''' </summary>
        ''' <param name="c1"> first complex number </param>
        ''' <param name="c2"> second complex number </param>
        ''' <returns>The result of the division</returns>
        ''' <remarks></remarks>
        Public Shared Operator /(ByVal c1 As Complex, ByVal c2 As Complex) As Complex
            Return DivideFunction(c1, c2)

        End Operator

#End Region

#Region "Power"
        ''' <summary>
        ''' Operator that take a complex number to a complex power
        ''' </summary>
        ''' <param name="c1">base</param>
        ''' <param name="c2">exponent</param>
        ''' <returns></returns>
        Public Shared Operator ^(ByVal c1 As Complex, ByVal c2 As Complex) As Complex
            ' Same computation as Pow(Complex, Complex); the two must be changed together.
            Dim modul As Double = Sqrt(c1.re * c1.re + c1.im * c1.im)
            Dim theta As Double = Math.Atan2(c1.im, c1.re)
            Dim aux As Double = Math.Pow(modul, c2.re) * Math.Exp(-c2.im * theta)
            Dim psi As Double = c2.re * theta + If(c2.im = 0.0, 0.0, c2.im * Math.Log(modul))
            Return New Complex(aux * Math.Cos(psi), aux * Math.Sin(psi))
        End Operator

#End Region

#End Region

#Region "Operators between Complex and Double"

#Region "Addition"

        ''' <summary>
        ''' Operator that Add two complexes
        ''' </summary>
        ''' <param name="c1"> first complex number </param>
        ''' <param name="c2"> second double </param>
        ''' <returns>The sum of the two complex numbers</returns>
        ''' <remarks></remarks>
        Public Shared Operator +(ByVal c1 As Complex, ByVal c2 As Double) As Complex
            Dim re As Double = c1.re + c2
            Dim im As Double = c1.im
            Return New Complex(re, im)
        End Operator

#End Region

#Region "Subtraction"

        ''' <summary>
        ''' Operator that Substract two complexes
        ''' </summary>
        ''' <param name="c1"> first complex number </param>
        ''' <param name="c2"> second complex number </param>
        ''' <returns>The difference of the two complex numbers</returns>
        ''' <remarks></remarks>
        Public Shared Operator -(ByVal c1 As Complex, ByVal c2 As Double) As Complex
            Dim re As Double = c1.re - c2
            Dim im As Double = c1.im
            Return New Complex(re, im)
        End Operator

#End Region

#Region "Multiplication"

        ''' <summary>
        ''' Operator that Multiply two complexes
        ''' </summary>
        ''' <param name="c1"> first complex number </param>
        ''' <param name="c2"> second complex number </param>
        ''' <returns>The product of the two complex numbers</returns>
        ''' <remarks></remarks>
        Public Shared Operator *(ByVal c1 As Complex, ByVal c2 As Double) As Complex
            Dim re As Double = c1.re * c2
            Dim im As Double = c1.im * c2
            Return New Complex(re, im)
        End Operator

#End Region

#Region "Division"

        ''' <summary>
        ''' Operator that Divides two complexes
        ''' </summary>
        ''' <param name="c1"> first complex number </param>
        ''' <param name="c2"> second complex number </param>
        ''' <returns>The result of the division</returns>
        ''' <remarks></remarks>
        Public Shared Operator /(ByVal c1 As Complex, ByVal c2 As Double) As Complex
            Return DivideFunction(c1, c2)
        End Operator

#End Region

#Region "Power"
        ''' <summary>
        ''' Operator that take a complex number to a real power
        ''' </summary>
        ''' <param name="c1">base</param>
        ''' <param name="c2">exponent</param>
        ''' <returns></returns>
        Public Shared Operator ^(ByVal c1 As Complex, ByVal c2 As Double) As Complex
            ' Same as Pow(Complex, Double), including the shortcut for an exponent of 1.
            If (c2 = 1.0R) Then
                Return c1
            End If

            Dim modul As Double = Sqrt(c1.re * c1.re + c1.im * c1.im)
            Dim theta As Double = Math.Atan2(c1.im, c1.re)
            Dim aux As Double = Math.Pow(modul, c2)
            Dim psi As Double = c2 * theta
            Return New Complex(aux * Math.Cos(psi), aux * Math.Sin(psi))
        End Operator
#End Region

#End Region

#Region "Operators between Double and Complex"

#Region "Addition"

        ''' <summary>
        ''' Operator that Add two complexes
        ''' </summary>
        ''' <param name="c1"> first double </param>
        ''' <param name="c2"> second complex number </param>
        ''' <returns>The sum of the two complex numbers</returns>
        ''' <remarks></remarks>
        Public Shared Operator +(ByVal c1 As Double, ByVal c2 As Complex) As Complex
            Dim re As Double = c1 + c2.re
            Dim im As Double = c2.im
            Return New Complex(re, im)
        End Operator

#End Region

#Region "Subtraction"

        ''' <summary>
        ''' Operator that Substract two complexes
        ''' </summary>
        ''' <param name="c1"> first double </param>
        ''' <param name="c2"> second complex number </param>
        ''' <returns>The difference of the two complex numbers</returns>
        ''' <remarks></remarks>
        Public Shared Operator -(ByVal c1 As Double, ByVal c2 As Complex) As Complex
            Dim re As Double = c1 - c2.re
            Dim im As Double = -c2.im
            Return New Complex(re, im)
        End Operator

#End Region

#Region "Multiplication"

        ''' <summary>
        ''' Operator that Multiply two complexes
        ''' </summary>
        ''' <param name="c1"> first double </param>
        ''' <param name="c2"> second complex number </param>
        ''' <returns>The product of the two complex numbers</returns>
        ''' <remarks></remarks>
        Public Shared Operator *(ByVal c1 As Double, ByVal c2 As Complex) As Complex
            Dim re As Double = c1 * c2.re
            Dim im As Double = c1 * c2.im
            Return New Complex(re, im)
        End Operator

#End Region

#Region "Division"

        ''' <summary>
        ''' Operator that Divides two complexes
        ''' </summary>
        ''' <param name="c1"> first double </param>
        ''' <param name="c2"> second complex number </param>
        ''' <returns>The result of the division</returns>
        ''' <remarks></remarks>
        Public Shared Operator /(ByVal c1 As Double, ByVal c2 As Complex) As Complex
            Return DivideFunction(c1, c2)
        End Operator

#End Region

#Region "Power"
        ''' <summary>
        ''' Operator that take a real number to a complex power
        ''' </summary>
        ''' <param name="c1">base</param>
        ''' <param name="c2">exponent</param>
        ''' <returns></returns>
        Public Shared Operator ^(ByVal c1 As Double, ByVal c2 As Complex) As Complex
            ' Same as Pow(Double, Complex); c1 must be positive.
            If (c1 = 1.0R) Then
                Return New Complex(1.0R, 0.0R)
            End If

            Dim modul As Double = c1
            Dim aux As Double = Math.Pow(modul, c2.re)
            Dim psi As Double = If(c2.im = 0.0, 0.0, c2.im * Math.Log(modul))
            Return New Complex(aux * Math.Cos(psi), aux * Math.Sin(psi))
        End Operator

#End Region

#End Region

        ''' <summary>
        ''' Returns {Real, Imaginary} from class
        ''' </summary>
        ''' <returns>A string containing real and imaginary parts</returns>
        ''' <remarks></remarks>
        Public Overrides Function ToString() As String
            ' Double.ToString uses the current culture. With a comma decimal separator, 1.5 + 2i
            ' prints as "{1,5, 2}".
            Return "{" & re.ToString & ", " & im.ToString & "}"
        End Function

        ''' <summary>
        ''' Gets the string for Mathematica Math.Format
        ''' </summary>
        ''' <returns>The string that can be interpreted by Mathematica</returns>
        ''' <remarks></remarks>
        Public Function ToMathematica() As String
            ' A negative imaginary part prints with its own sign, so 3 - 2i becomes "3+I*-2". The
            ' decimal separator follows the current culture, as in ToString.
            Return re.ToString & "+I*" & im.ToString
        End Function

        ''' <summary>
        ''' Recommended division method (Smith's algorithm), under development
        ''' </summary>
        ''' <param name="c1">numerator complex number</param>
        ''' <param name="c2">denominator complex number</param>
        ''' <returns></returns>
        ''' <remarks> 
        ''' Section 5.19 of Knuth's "Seminumercial Algorithms" (volume 2 of TAOCP).
        ''' </remarks>
        Private Shared Function DivideFunction(ByVal c1 As Complex, ByVal c2 As Complex) As Complex
            Dim temp As Complex
            ' The 0 / 0 test must come before the zero-divisor test, or 0 / 0 would return
            ' ComplexInfinity instead of NaN. An infinite divisor gives (0, 0) even for an
            ' infinite numerator.
            If (c1.Real = 0.0 AndAlso c1.Imaginary = 0.0 AndAlso c2.Real = 0.0 AndAlso c2.Imaginary = 0.0) Then
                ' return ComplexNaN for 0 / 0
                temp = New Complex(Double.NaN, Double.NaN)
            ElseIf (c2.im = 0.0R AndAlso c2.re = 0.0R) Then
                ' return ComplexInfinity for division by 0, even for c1 = 0 or Complex.NaN
                temp = ComplexInfinity
            ElseIf (Double.IsInfinity(c2.im) OrElse Double.IsInfinity(c2.re)) Then
                ' return 0 for division by ComplexInfinity
                temp = New Complex(0.0R, 0.0R)
            Else
                Dim q0 As Double = c1.Real
                Dim q1 As Double = c1.Imaginary
                Dim r0 As Double = c2.Real
                Dim r1 As Double = c2.Imaginary
                Dim q As Double
                Dim p As Double
                Dim s As Double
                ' Smith's method divides by the larger part of the divisor, so the ratio is at
                ' most 1 and r0² + r1² is never formed. For (1 + 2i)/(3 + 4i): q = 0.75, s =
                ' 1/6.25 = 0.16, p = 2.75·0.16 = 0.44, and the imaginary part is 0.5·0.16 = 0.08.
                If (Math.Abs(r1) <= Math.Abs(r0)) Then
                    ' q first holds the ratio of the smaller to the larger divisor part. In the
                    ' inner branches it is overwritten with the imaginary part of the result.
                    q = r1 / r0
                    s = 1.0 / (r0 + r1 * q)
                    ' A zero ratio (r1 = 0, or r1/r0 underflowed) would drop the cross terms. So
                    ' they are formed as r1·(q1/r0) and r1·(q0/r0) instead.
                    If (q = 0.0) Then
                        p = (q0 + r1 * (q1 / r0)) * s
                        q = (q1 - r1 * (q0 / r0)) * s
                    Else
                        p = (q0 + q1 * q) * s
                        q = (q1 - q0 * q) * s
                    End If
                Else
                    q = r0 / r1
                    s = 1.0 / (r0 * q + r1)
                    ' Same zero-ratio handling, with the roles of r0 and r1 exchanged.
                    If (q = 0.0) Then
                        p = (r0 * (q0 / r1) + q1) * s
                        q = (r0 * (q1 / r1) - q0) * s
                    Else
                        p = (q0 * q + q1) * s
                        q = (q1 * q - q0) * s
                    End If
                End If
                temp = New Complex(p, q)
            End If
            Return temp
        End Function

        Private Shared Function DivideFunction(ByVal c1 As Complex, ByVal c2 As Double) As Complex
            Dim z As Complex
            ' Same check order as the Complex overload. A finite nonzero c2 divides each part
            ' directly.
            If (c1.Real = 0.0 AndAlso c1.Imaginary = 0.0 AndAlso c2 = 0.0) Then
                ' return ComplexNaN for 0 / 0
                z = New Complex(Double.NaN, Double.NaN)
            ElseIf (c2 = 0.0R) Then
                ' return ComplexInfinity for division by 0, even for c1 = 0 or Complex.NaN
                z = ComplexInfinity
            ElseIf (Double.IsInfinity(c2)) Then
                ' return 0 for division by ComplexInfinity
                z = New Complex(0.0R, 0.0R)
            Else
                Dim q0 As Double = c1.Real
                Dim q1 As Double = c1.Imaginary
                ' here the parameter d is a real number
                z = New Complex(q0 / c2, q1 / c2)
            End If
            Return z
        End Function

        Private Shared Function DivideFunction(ByVal c1 As Double, ByVal c2 As Complex) As Complex
            Dim z As Complex
            ' Same check order as the Complex overload.
            If (c1 = 0.0 AndAlso c2.Real = 0.0 AndAlso c2.Imaginary = 0.0) Then
                ' return ComplexNaN for 0 / 0
                z = New Complex(Double.NaN, Double.NaN)
            ElseIf (c2.im = 0.0R AndAlso c2.re = 0.0R) Then
                ' return ComplexInfinity for division by 0, even for c1 = 0 or Complex.NaN
                z = ComplexInfinity
            ElseIf (Double.IsInfinity(c2.im) OrElse Double.IsInfinity(c2.re)) Then
                ' return 0 for division by ComplexInfinity
                z = New Complex(0.0R, 0.0R)
            Else
                Dim r0 As Double = c2.Real
                Dim r1 As Double = c2.Imaginary
                Dim p As Double
                Dim q As Double
                Dim q_div_d As Double
                Dim q_mul_d As Double
                Dim s As Double
                ' Smith's method with a real numerator: c1/(r0 + i·r1) = c1·(r0 - i·r1)/(r0² +
                ' r1²). For 1/(2i), q_mul_d = 0 and s = 0.5, giving (0, -0.5).
                If (Math.Abs(r1) <= Math.Abs(r0)) Then
                    q_div_d = r1 / r0
                    s = 1.0 / (r0 + r1 * q_div_d)
                    If (q_div_d = 0.0) Then
                        p = c1 * s
                        q = (-r1 * (c1 / r0)) * s
                    Else
                        p = c1 * s
                        q = (-c1 * q_div_d) * s
                    End If
                Else
                    q_mul_d = r0 / r1
                    s = 1.0 / (r0 * q_mul_d + r1)
                    If (q_mul_d = 0.0) Then
                        p = r0 * (c1 / r1) * s
                        q = (-c1) * s
                    Else
                        p = (c1 * q_mul_d) * s
                        q = (-c1) * s
                    End If
                End If
                z = New Complex(p, q)
            End If
            Return z
        End Function
    End Structure
End Namespace
