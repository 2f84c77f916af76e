' Three impedance elements for equivalent-circuit fitting: a Cole-Cole element, a Cole-Davidson
' element and a constant phase element. Each one reads its parameters from a shared flat array,
' starting at the offset pIndex and in the order of StandardParameterNames. Impedance and
' InverseImpedance compute the value and its reciprocal from the same slots. Each element also
' supplies default names, start values and limits, plus GetTightLimits, which derives narrower
' {lower, upper} bounds from a measured spectrum. Clone copies the per-instance names, values and
' limits into a fresh instance. The constant phase element also draws its own two-chevron circuit
' symbol.
Option Explicit On
Option Strict On

Imports quasaNia.telnoVan.ComplexNumbers.Complex
Imports quasaNia.GeneralTools.StyledTextRenderer


Namespace EquivalentCircuitv2
    ''' <summary>
    ''' Params(pIndex) is the capacitance, Params(pIndex+1) is tau and Params(pIndex+2) is alpha, in
    ''' the same order as StandardParameterNames and the limit arrays.
    ''' </summary>
    Public Class clsColeColeElement : Inherits CircuitElement
        ''' <summary>
        ''' The public constant lets callers read the type's ID without creating an instance, and
        ''' UniqueID returns the same value.
        ''' </summary>
        Public Const UniqueIDField As Long = -912819284

        Public Overrides ReadOnly Property UniqueID As Long
            Get
                Return UniqueIDField
            End Get
        End Property

        Public Overrides ReadOnly Property IsUserElement As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property ElementDescription As String
            Get
                Return "A Cole-Cole-Element with C(w)=Q/(1+(iwt)^a)."
            End Get
        End Property

        ''' <summary>
        ''' "C" marks that the formula and description give a complex capacitance, while Impedance
        ''' returns 1/(i*w*C(w)) built from it.
        ''' </summary>
        Public Overrides ReadOnly Property DefinedVariable As String
            Get
                Return "C"
            End Get
        End Property

        Public Overrides ReadOnly Property ElementFormula As String
            Get
                Return "Capacitance/(1+(i*w*tau)^alpha)"
            End Get
        End Property

        Public Overrides ReadOnly Property Abbreviation As String
            Get
                Return "Co"
            End Get
        End Property

        ''' <summary>
        ''' Computes (1+(i*w*tau)^alpha)/(i*w*C). With alpha=1 this becomes 1/(i*w*C) + tau/C, a
        ''' capacitor in series with a resistance tau/C. For the standard values C=1e-6 and tau=0.01
        ''' at w=1 (f=1/(2*pi)), that gives 1e4 - 1e6i.
        ''' </summary>
        Public Overrides Function Impedance(Frequency As Double, Params() As Double, pIndex As Integer) As telnoVan.ComplexNumbers.Complex
            Dim w As Double = 2 * Math.PI * Frequency
            Dim s As telnoVan.ComplexNumbers.Complex = New telnoVan.ComplexNumbers.Complex(0, w)
            ' Only the product s*tau is raised to alpha, and this complex power is what separates
            ' Cole-Cole from Cole-Davidson.
            Return (1 + (s * Params(pIndex + 1)) ^ Params(pIndex + 2)) / (s * Params(pIndex + 0))
        End Function

        ''' <summary>
        ''' The admittance is built directly from the same slots rather than as 1/Impedance, so it
        ''' has the same parameter layout. Parallel chains add these values together.
        ''' </summary>
        Public Overrides Function InverseImpedance(Frequency As Double, Params() As Double, pIndex As Integer) As telnoVan.ComplexNumbers.Complex
            Dim w As Double = 2 * Math.PI * Frequency
            Dim s As telnoVan.ComplexNumbers.Complex = New telnoVan.ComplexNumbers.Complex(0, w)
            Return s * Params(pIndex + 0) / (1 + (s * Params(pIndex + 1)) ^ Params(pIndex + 2))
        End Function

        ''' <summary>
        ''' Copies names, values and limits element by element from index 0. Array.CopyTo throws if
        ''' the new instance's arrays are shorter than this instance's.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Dim C As New clsColeColeElement
            Me.ParameterNames.CopyTo(C.ParameterNames, 0)
            Me.ParameterValues.CopyTo(C.ParameterValues, 0)
            Me.LowerLimits.CopyTo(C.LowerLimits, 0)
            Me.UpperLimits.CopyTo(C.UpperLimits, 0)
            Return C
        End Function

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Cole-Cole Element"
            End Get
        End Property

        ''' <summary>
        ''' Must equal the number of Params slots read from pIndex. Chains advance their parameter
        ''' offset by this count to reach the next element.
        ''' </summary>
        Public Overrides ReadOnly Property ParameterCount As Integer
            Get
                Return 3
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterLowerLimits As Double()
            Get
                ' Alpha may go as low as 0.15 by default, while GetTightLimits narrows it to 0.3
                ' to 1.
                Return {1.0E-015, 1.0E-015, 0.15}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterNames As String()
            Get
                Return {"Co Capa", "Co tau", "Co alpha"}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterUpperLimits As Double()
            Get
                Return {1.0E+15, 1.0E+15, 1}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterValues As Double()
            Get
                Return {1.0E-06, 0.01, 1}
            End Get
        End Property

        Public Overrides ReadOnly Property SortIndex As Integer
            Get
                Return 11
            End Get
        End Property

        ''' <summary>
        ''' Returns {lower, upper}, each an array in parameter order (capacitance, tau, alpha).
        ''' </summary>
        Public Overrides Function GetTightLimits(Spectrum As ImpedanceSpectrum) As Double()()
            Dim DS As Double()() = ImpedanceHelpers.ToCapacitance({Spectrum.Frequencies, Spectrum.ZReal, Spectrum.ZImag})

            ' Max and Min throw on an empty spectrum.
            Dim CapRange As Double = Math.Max(Math.Abs(DS(1).Max), Math.Abs(DS(1).Min))
            ' Capacitance bounds lie three decades either side of the largest magnitude in DS(1).
            ' Tau bounds lie three decades beyond 1/(2*pi*f) at the ends of the spectrum: for 1 Hz
            ' to 1 MHz, tau runs from about 1.6e-10 to 159. Alpha is kept between 0.3 and 1.
            Dim L As Double() = {CapRange / 1000.0, 1 / (Spectrum.Frequencies.Max * 2 * Math.PI) / 1000.0, 0.3}
            Dim H As Double() = {CapRange * 1000.0, 1 / (Spectrum.Frequencies.Min * 2 * Math.PI) * 1000.0, 1}
            Return {L, H}
        End Function
    End Class


    ''' <summary>
    ''' Same parameter layout as the Cole-Cole element (capacitance, tau, then beta), but the
    ''' exponent applies to the whole term 1+i*w*tau.
    ''' </summary>
    Public Class clsColeDavidsonElement : Inherits CircuitElement
        Public Const UniqueIDField As Long = 235153871

        Public Overrides ReadOnly Property UniqueID As Long
            Get
                Return UniqueIDField
            End Get
        End Property

        Public Overrides ReadOnly Property IsUserElement As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property ElementDescription As String
            Get
                Return "A Cole-Davidson-Element with C(w)=Q/(1+iwt)^b."
            End Get
        End Property

        Public Overrides ReadOnly Property Abbreviation As String
            Get
                Return "Cd"
            End Get
        End Property

        Public Overrides ReadOnly Property DefinedVariable As String
            Get
                Return "C"
            End Get
        End Property

        Public Overrides ReadOnly Property ElementFormula As String
            Get
                Return "Capacitance/(1+i*w*tau)^beta"
            End Get
        End Property

        ''' <summary>
        ''' Computes (1+i*w*tau)^beta/(i*w*C). With beta=1 the result equals the Cole-Cole element
        ''' at alpha=1: for C=1e-6, tau=0.01 and w=1 it gives 1e4 - 1e6i.
        ''' </summary>
        Public Overrides Function Impedance(Frequency As Double, Params() As Double, pIndex As Integer) As telnoVan.ComplexNumbers.Complex
            Dim w As Double = 2 * Math.PI * Frequency
            Dim s As telnoVan.ComplexNumbers.Complex = New telnoVan.ComplexNumbers.Complex(0, w)
            Return (1 + s * Params(pIndex + 1)) ^ Params(pIndex + 2) / (s * Params(pIndex + 0))
        End Function

        ''' <summary>
        ''' Reciprocal of Impedance from the same three slots, used when this element sits in a
        ''' parallel chain.
        ''' </summary>
        Public Overrides Function InverseImpedance(Frequency As Double, Params() As Double, pIndex As Integer) As telnoVan.ComplexNumbers.Complex
            Dim w As Double = 2 * Math.PI * Frequency
            Dim s As telnoVan.ComplexNumbers.Complex = New telnoVan.ComplexNumbers.Complex(0, w)
            Return s * Params(pIndex + 0) / (1 + s * Params(pIndex + 1)) ^ Params(pIndex + 2)
        End Function

        ''' <summary>
        ''' Copies the same four per-instance arrays as the Cole-Cole Clone, with the same length
        ''' requirement.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Dim C As New clsColeDavidsonElement
            Me.ParameterNames.CopyTo(C.ParameterNames, 0)
            Me.ParameterValues.CopyTo(C.ParameterValues, 0)
            Me.LowerLimits.CopyTo(C.LowerLimits, 0)
            Me.UpperLimits.CopyTo(C.UpperLimits, 0)
            Return C
        End Function

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Cole-Davidson Element"
            End Get
        End Property

        Public Overrides ReadOnly Property ParameterCount As Integer
            Get
                Return 3
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterLowerLimits As Double()
            Get
                Return {1.0E-015, 1.0E-015, 0.15}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterNames As String()
            Get
                Return {"Cd Capa", "Cd tau", "Cd beta"}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterUpperLimits As Double()
            Get
                Return {1.0E+15, 1.0E+15, 1}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterValues As Double()
            Get
                Return {1.0E-06, 0.01, 1}
            End Get
        End Property

        Public Overrides ReadOnly Property SortIndex As Integer
            Get
                Return 12
            End Get
        End Property

        ''' <summary>
        ''' Uses the same bounds as the Cole-Cole GetTightLimits: capacitance within three decades
        ''' of the largest magnitude in DS(1), tau from the frequency extremes, and beta from 0.3 to
        ''' 1. Max and Min throw on an empty spectrum.
        ''' </summary>
        Public Overrides Function GetTightLimits(Spectrum As ImpedanceSpectrum) As Double()()
            Dim DS As Double()() = ImpedanceHelpers.ToCapacitance({Spectrum.Frequencies, Spectrum.ZReal, Spectrum.ZImag})

            Dim CapRange As Double = Math.Max(Math.Abs(DS(1).Max), Math.Abs(DS(1).Min))
            Dim L As Double() = {CapRange / 1000.0, 1 / (Spectrum.Frequencies.Max * 2 * Math.PI) / 1000.0, 0.3}
            Dim H As Double() = {CapRange * 1000.0, 1 / (Spectrum.Frequencies.Min * 2 * Math.PI) * 1000.0, 1}
            Return {L, H}
        End Function
    End Class


    ''' <summary>
    ''' Two parameters: Params(pIndex) is Q and Params(pIndex+1) is alpha.
    ''' </summary>
    Public Class clsConstantPhaseElement : Inherits CircuitElement

        Public Const UniqueIDField As Long = 93248693

        Public Overrides ReadOnly Property UniqueID As Long
            Get
                Return UniqueIDField
            End Get
        End Property

        Public Overrides ReadOnly Property IsUserElement As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property ElementDescription As String
            Get
                Return "A Constant Phase Element with Z(w)=1/(Q*(iw)^a)."
            End Get
        End Property

        ''' <summary>
        ''' Unlike the two Cole elements, the formula here gives the impedance directly.
        ''' </summary>
        Public Overrides ReadOnly Property DefinedVariable As String
            Get
                Return "Z"
            End Get
        End Property

        Public Overrides ReadOnly Property ElementFormula As String
            Get
                Return "1/(Q*(i*w)^alpha)"
            End Get
        End Property

        Public Overrides ReadOnly Property OnScreenName As String
            Get
                Return "CPE"
            End Get
        End Property

        Public Overrides ReadOnly Property Abbreviation As String
            Get
                Return "P"
            End Get
        End Property

        ''' <summary>
        ''' When alpha equals 1.0 exactly, the ideal-capacitor value -i/(w*Q) is returned without a
        ''' complex power, and any other alpha goes through (i*w)^alpha. Alpha=0 gives the real
        ''' value 1/Q, and alpha=-1 gives i*w/Q, which behaves like an inductance of 1/Q.
        ''' </summary>
        Public Overrides Function Impedance(Frequency As Double, Params() As Double, pIndex As Integer) As telnoVan.ComplexNumbers.Complex
            If Params(pIndex + 1) = 1.0 Then
                Return New telnoVan.ComplexNumbers.Complex(0, -1 / (2 * Math.PI * Frequency * Params(pIndex + 0)))
            Else
                Return 1 / (Params(pIndex + 0) * (New telnoVan.ComplexNumbers.Complex(0, 2 * Math.PI * Frequency)) ^ Params(pIndex + 1))
            End If
        End Function

        ''' <summary>
        ''' Q*(i*w)^alpha, with the same exact-1.0 shortcut, which here returns i*w*Q.
        ''' </summary>
        Public Overrides Function InverseImpedance(Frequency As Double, Params() As Double, pIndex As Integer) As telnoVan.ComplexNumbers.Complex
            If Params(pIndex + 1) = 1.0 Then
                Return New telnoVan.ComplexNumbers.Complex(0, 2 * Math.PI * Frequency * Params(pIndex + 0))
            Else
                Return Params(pIndex + 0) * (New telnoVan.ComplexNumbers.Complex(0, 2 * Math.PI * Frequency)) ^ Params(pIndex + 1)
            End If
        End Function

        Public Overrides Function Clone() As Object
            Dim C As New clsConstantPhaseElement
            Me.ParameterNames.CopyTo(C.ParameterNames, 0)
            Me.ParameterValues.CopyTo(C.ParameterValues, 0)
            Me.LowerLimits.CopyTo(C.LowerLimits, 0)
            Me.UpperLimits.CopyTo(C.UpperLimits, 0)
            Return C
        End Function

        ''' <summary>
        ''' Draws two "&gt;" chevrons side by side inside TargetRect, with cables leading to the
        ''' left chevron's tip and from the right chevron's tip, and the name centred above the
        ''' rectangle.
        ''' </summary>
        Protected Overrides Sub DrawElement(g As Graphics, ScalingFactor As Single, TargetRect As Rectangle, CablePen As Pen, NameFont As Font, BackBrush As Brush)
            ' Selection red comes first, then a tint whose alpha is above zero, then the default
            ' (black for strokes, the cable pen's colour for cables).
            Dim StrokeColor As Color
            If IsSelected Then
                StrokeColor = Color.Red
            Else
                If TintColor.A > 0 Then
                    StrokeColor = TintColor
                Else
                    StrokeColor = Color.Black
                End If
            End If

            Dim CableColor As Color
            If IsSelected Then
                CableColor = Color.Red
            Else
                If TintColor.A > 0 Then
                    CableColor = TintColor
                Else
                    CableColor = CablePen.Color
                End If
            End If

            ' Stroke width scales with the drawing: 2 px at ScalingFactor 1 and 4 px at 2.
            Using RedPen As New Pen(StrokeColor, CInt(2.0F * ScalingFactor))
                Using CabBrush As New Pen(CableColor, CablePen.Width)

                    ' Each chevron is half the rectangle's height wide, so the symbol spans one
                    ' full height and is centred horizontally.
                    Dim CapoWidth As Integer = CInt(TargetRect.Height * 0.5)
                    Dim CableDist As Integer = CInt(CablePen.Width)
                    Dim CapoDist As Integer = CapoWidth
                    Dim ElementWidth As Integer = CapoWidth + CapoDist

                    Dim xStart As Integer = CInt(TargetRect.Left + (TargetRect.Width / 2) - (ElementWidth / 2))
                    Dim xEnd As Integer = CInt(TargetRect.Left + (TargetRect.Width / 2) - (ElementWidth / 2) + CapoWidth)
                    Dim yStart As Integer = TargetRect.Top
                    Dim yEnd As Integer = CInt(TargetRect.Height / 2) + TargetRect.Top

                    ' Insets the chevron ends so thick round-capped strokes stay inside the
                    ' rectangle. For a 4 px pen: 4 - sqrt(8) ≈ 1.17 rounds to 1, CInt(0.8) = 1, so
                    ' xAdd = 2.
                    Dim xAdd As Integer = CInt(RedPen.Width - Math.Sqrt(0.5 * RedPen.Width ^ 2)) + CInt(RedPen.Width / 5)

                    ' Each chevron runs from its inset top-left, out to its tip at mid-height one
                    ' chevron width to the right, and back to its inset bottom-left.
                    Dim LtT As New Point(xStart + xAdd, yStart + xAdd)
                    Dim LMiddle As New Point(xStart + CapoDist, yEnd)
                    Dim LtB As New Point(xStart + xAdd, TargetRect.Bottom - xAdd)
                    Dim RtT As New Point(xStart + CapoWidth + xAdd, yStart + xAdd)
                    Dim RMiddle As New Point(xStart + CapoWidth + CapoDist, yEnd)
                    Dim RtB As New Point(xStart + CapoWidth + xAdd, TargetRect.Bottom - xAdd)


                    ' The left cable ends at the first chevron's tip and the right cable starts at
                    ' the second chevron's tip, so the wire meets the points.
                    g.DrawLine(CabBrush, TargetRect.Left, yEnd, xStart + CapoDist, yEnd)
                    g.DrawLine(CabBrush, xStart + ElementWidth, yEnd, TargetRect.Right, yEnd)

                    ' Anti-aliasing is turned on only for the chevrons and reset to Default
                    ' afterwards, so the cables and anything drawn later stay unsmoothed.
                    g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

                    Dim LGraphPath As New Drawing2D.GraphicsPath
                    LGraphPath.AddLines({LtT, LMiddle, LtB})
                    Dim RGraphPath As New Drawing2D.GraphicsPath
                    RGraphPath.AddLines({RtT, RMiddle, RtB})

                    RedPen.StartCap = Drawing2D.LineCap.Round
                    RedPen.EndCap = Drawing2D.LineCap.Round
                    RedPen.Alignment = Drawing2D.PenAlignment.Inset

                    g.DrawPath(RedPen, LGraphPath)
                    g.DrawPath(RedPen, RGraphPath)

                    RedPen.StartCap = Drawing2D.LineCap.Flat
                    RedPen.EndCap = Drawing2D.LineCap.Flat

                    LGraphPath.Dispose()
                    RGraphPath.Dispose()

                    g.SmoothingMode = Drawing2D.SmoothingMode.Default
                    yEnd = CInt(TargetRect.Height / 2) + TargetRect.Top
                End Using
            End Using

            ' The label sits directly above TargetRect: its top is TargetRect.Top minus the
            ' measured text height. A null font skips it.
            If NameFont IsNot Nothing Then
                Dim DrawStr As String = InCircuitName
                Dim S As SizeF = g.MeasureString(DrawStr, NameFont)
                g.DrawString(DrawStr, NameFont, Brushes.Black, New PointF(CSng((TargetRect.Right + TargetRect.Left) / 2 - S.Width / 2), TargetRect.Top - S.Height))
            End If

        End Sub

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Constant Phase Element"
            End Get
        End Property

        Public Overrides ReadOnly Property ParameterCount As Integer
            Get
                Return 2
            End Get
        End Property

        ''' <summary>
        ''' An alpha lower limit of -1 admits resistive (0) and inductive (-1) behaviour as well as
        ''' capacitive (1).
        ''' </summary>
        Public Overrides ReadOnly Property StandardParameterLowerLimits As Double()
            Get
                Return {1.0E-015, -1.0}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterNames As String()
            Get
                Return {"CPE Q", "CPE Alpha"}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterUpperLimits As Double()
            Get
                Return {1.0E+15, 1}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterValues As Double()
            Get
                Return {0.000001, 0.9}
            End Get
        End Property

        Public Overrides ReadOnly Property SortIndex As Integer
            Get
                Return 3
            End Get
        End Property

        ''' <summary>
        ''' For each point, treats the measured Z as an ideal capacitor and takes |1/(i*w*Z)|. The
        ''' smallest and largest of these, widened by a factor of 100, become the Q range. The
        ''' function is Shared so it can be called without an instance. Min and Max throw on an
        ''' empty spectrum.
        ''' </summary>
        Public Shared Function GetTightlimitsQ(Spectrum As ImpedanceSpectrum) As Double()()
            Dim Zabs As New List(Of Double)
            For i As Integer = 0 To Spectrum.Frequencies.Count - 1
                Dim z As telnoVan.ComplexNumbers.Complex = New telnoVan.ComplexNumbers.Complex(Spectrum.ZReal(i), Spectrum.ZImag(i))
                ' Example: at w=1 with Z = -1e4i, i*w*Z = 1e4, so qn = 1e-4.
                Dim qn As telnoVan.ComplexNumbers.Complex = 1 / (telnoVan.ComplexNumbers.Complex.ImaginaryOne * 2 * Math.PI * Spectrum.Frequencies(i) * z)
                Zabs.Add(qn.Magnitude)
            Next

            Dim LQ As Double = Zabs.Min
            Dim HQ As Double = Zabs.Max

            Dim HL As Double()() = New Double(0 To 1)() {}
            ' A spectrum whose imaginary parts are all negative is treated as capacitive: alpha is
            ' kept within 0.15 to 1 and Q is capped at 100 times the largest estimate.
            If Spectrum.ZImag.Max < 0 Then
                'capacitor
                HL(0) = New Double() {LQ / 100, 0.15}
                HL(1) = New Double() {HQ * 100, 1}
            Else
                'everything else
                HL(0) = New Double() {LQ / 100, -1}
                ' Otherwise alpha may reach -1, and the Q upper limit is a fixed 1e10 rather than
                ' a value derived from the data.
                HL(1) = New Double() {10000000000, 1}
            End If
            Return HL
        End Function

        Public Overrides Function GetTightLimits(Spectrum As ImpedanceSpectrum) As Double()()
            Return GetTightlimitsQ(Spectrum)
        End Function
    End Class
End Namespace
