' Implements an ideal capacitor element with one parameter, the capacitance C, read at pIndex.
' Impedance returns -i/(w*C) and InverseImpedance returns its reciprocal i*w*C. DrawElement paints
' the schematic symbol as a horizontal cable interrupted by two filled plates with the element's
' in-circuit name centred above. It uses red when selected, otherwise the tint colour when that is
' not fully transparent. GetTightLimits turns every measured point into the capacitance a pure
' capacitor would need to match it, then widens the extremes by a factor of 100.
Imports System.Drawing
Imports quasaNia.telnoVan.ComplexNumbers

Namespace EquivalentCircuitv2

    ''' <summary>
    ''' The impedance of a capacitor
    ''' </summary>
    ''' <remarks>Z=1/(i*omega*C)</remarks>
    Public Class clsCapacitor : Inherits CircuitElement
        Public Const UniqueIDField As Long = -788851478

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
                Return "A basic capacitor with Z(w)=-i/(wC)."
            End Get
        End Property
        Public Overrides ReadOnly Property DefinedVariable As String
            Get
                Return "Z"
            End Get
        End Property

        Public Overrides ReadOnly Property ElementFormula As String
            Get
                Return "1/(i*w*Capacitance)"
            End Get
        End Property
        Public Overrides ReadOnly Property Abbreviation As String
            Get
                Return "C"
            End Get
        End Property
        ''' <summary>
        ''' Example: C = 1e-6 F at 1000 Hz gives w ≈ 6283.2 and Z ≈ -159.15i ohm. At 0 Hz, the
        ''' Double division -1/0 puts negative infinity in the imaginary part.
        ''' </summary>
        Public Overrides Function Impedance(Frequency As Double, Params() As Double, pIndex As Integer) As Complex
            Dim C As Double = Params(pIndex)
            Dim omega As Double = 2.0 * Math.PI * Frequency     'us
            Return New Complex(0, -1 / (C * omega))
        End Function
        Public Overrides Function InverseImpedance(Frequency As Double,
                                                   Params() As Double,
                                                   pIndex As Integer) As Complex
            Dim C As Double = Params(pIndex)
            Dim omega As Double = 2.0 * Math.PI * Frequency     'us
            ' The same example gives 0.006283i S, and at 0 Hz the admittance is exactly zero.
            Return New Complex(0, C * omega)
        End Function
        ''' <summary>
        ''' Creates a fresh capacitor and fills its name, value and limit storage from this one
        ''' through the base type.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Dim NewElement As CircuitElement

            Dim newC As New clsCapacitor
            NewElement = newC
            Me.ParameterNames.CopyTo(NewElement.ParameterNames, 0)
            Me.ParameterValues.CopyTo(NewElement.ParameterValues, 0)
            Me.LowerLimits.CopyTo(NewElement.LowerLimits, 0)
            Me.UpperLimits.CopyTo(NewElement.UpperLimits, 0)

            Return NewElement
        End Function
        Protected Overrides Sub DrawElement(g As Graphics,
                                            ScalingFactor As Single,
                                            TargetRect As Rectangle,
                                            CablePen As Pen,
                                            NameFont As Font,
                                            BackBrush As Brush)

            'define the basic colors
            Dim FillColor As Color
            ' Selection overrides the tint. A tint with alpha 0 counts as no tint, so the plates
            ' fall back to black and the cable to the caller's pen colour.
            If IsSelected = True Then
                FillColor = Color.Red
            Else
                If TintColor.A > 0 Then
                    FillColor = TintColor
                Else
                    FillColor = Color.Black
                End If
            End If
            Dim CableColor As Color
            If IsSelected = True Then
                CableColor = Color.Red
            Else
                If TintColor.A > 0 Then
                    CableColor = TintColor
                Else
                    CableColor = CablePen.Color
                End If
            End If

            'define the cpacitor geometry
            Dim CWidth As Integer = CInt(TargetRect.Height * 0.9)
            Dim CHeight As Integer = CInt(CWidth * 0.65)
            Dim CPlateThickness As Integer = CInt(CHeight * 0.33)
            Dim CStart_X As Integer = CInt(TargetRect.X + TargetRect.Width / 2 - CHeight / 2)
            Dim CStart_Y As Integer = CInt(0.05 * TargetRect.Height + TargetRect.Top)

            'draw the cable
            Using CoverPen As New Pen(CableColor, CablePen.Width)
                'draw the left part of the cable
                g.DrawLine(CoverPen, TargetRect.Left, CInt(TargetRect.Height / 2) + TargetRect.Top, CStart_X, CInt(TargetRect.Height / 2) + TargetRect.Top)
                'draw the right part of the cable
                g.DrawLine(CoverPen, CStart_X + CHeight, CInt(TargetRect.Height / 2) + TargetRect.Top, TargetRect.Left + TargetRect.Width, CInt(TargetRect.Height / 2) + TargetRect.Top)
            End Using

            'draw the rectangles that make up the shape of the capacitor
            Using filler As New SolidBrush(FillColor)
                ' The left plate starts at CStart_X, and the right plate is placed so its right
                ' edge ends at CStart_X+CHeight. That leaves a gap of CHeight minus two plate
                ' thicknesses, which is x 90..110 in the example.
                g.FillRectangle(filler, CStart_X, CStart_Y, CPlateThickness, CWidth)
                g.FillRectangle(filler, CStart_X + CHeight - CPlateThickness, CStart_Y, CPlateThickness, CWidth)
            End Using

            'draw the name
            If NameFont IsNot Nothing Then
                'draw the label on top of the schematic
                Dim ModelName As String = Me.InCircuitName
                ' The label is centred on the rect's horizontal midpoint with its bottom at the
                ' rect's top, so it sits just above the symbol. It is drawn in black whatever the
                ' selection or tint.
                Dim LabelsIze As SizeF = g.MeasureString(ModelName, NameFont) 'get the size of the name to center it above the element
                g.DrawString(ModelName,
                               NameFont,
                               Brushes.Black,
                               New PointF(CSng((TargetRect.Right + TargetRect.Left) / 2 - LabelsIze.Width / 2), TargetRect.Top - LabelsIze.Height))
            End If
        End Sub
        Public Overrides ReadOnly Property Name As String
            Get
                Return "Capacitor"
            End Get
        End Property
        Public Overrides ReadOnly Property ParameterCount As Integer
            Get
                Return 1
            End Get
        End Property
        ''' <summary>
        ''' The default is 1 µF, and the standard range of 1e-15 to 1e15 keeps C strictly positive,
        ''' so the -1/(C*w) division never divides by a zero capacitance.
        ''' </summary>
        Public Overrides ReadOnly Property StandardParameterLowerLimits As Double()
            Get
                Return {0.000000000000001}
            End Get
        End Property
        Public Overrides ReadOnly Property StandardParameterNames As String()
            Get
                Return {"Capacitance"}
            End Get
        End Property
        Public Overrides ReadOnly Property StandardParameterUpperLimits As Double()
            Get
                Return {1000000000000000}
            End Get
        End Property
        Public Overrides ReadOnly Property StandardParameterValues As Double()
            Get
                Return {0.000001}
            End Get
        End Property
        Public Overrides ReadOnly Property SortIndex As Integer
            Get
                Return 1
            End Get
        End Property
        ''' <summary>
        ''' For each point, C = 1/(i*2*pi*f*Z) is the capacitance that alone would reproduce the
        ''' measured impedance, and only its magnitude is kept. Frequencies, ZReal and ZImag are
        ''' indexed together, so they must be the same length. Example: |Z| = 159.15 ohm at 1000 Hz
        ''' gives 1e-6 F, and if every point agrees the bounds become 1e-8 to 1e-4.
        ''' </summary>
        Public Overrides Function GetTightLimits(Spectrum As ImpedanceSpectrum) As Double()()
            Dim allCapacitances As New List(Of Double)
            Dim TightLimits(1)() As Double
            For i As Integer = 0 To Spectrum.Frequencies.Count - 1  'calculate all possible capacitances
                Dim zm As New Complex(Spectrum.ZReal(i), Spectrum.ZImag(i))
                Dim C As Complex = 1 / (Complex.ImaginaryOne * 2 * Math.PI * Spectrum.Frequencies(i) * zm)
                allCapacitances.Add(C.Magnitude)
            Next
            TightLimits(0) = {allCapacitances.Min / 100}
            TightLimits(1) = {allCapacitances.Max * 100}
            Return TightLimits
        End Function
    End Class

End Namespace
