' Models an ideal resistor: a frequency-independent real impedance from one parameter, a shaded
' rectangular schematic symbol, and fitting bounds taken from the range of the measured real part.
' Drawing uses the selection and tint state held by the base element. GetTightLimits returns a
' lower row and an upper row in the same layout as the other elements.
Imports System.Drawing
Imports quasaNia.telnoVan.ComplexNumbers

Namespace EquivalentCircuitv2
	Public Class clsResistor
		Inherits CircuitElement
		Public Const UniqueIDField As Long = 902314731
		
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
				Return "A basic Resistor with Z(w)=R."
			End Get
		End Property
		
		Public Overrides ReadOnly Property Abbreviation As String
			Get
				Return "R"
			End Get
		End Property
		
		Public Overrides ReadOnly Property DefinedVariable As String
			Get
				Return "Z"
			End Get
		End Property
		
		Public Overrides ReadOnly Property ElementFormula As String
			Get
				Return "Resistance"
			End Get
		End Property
		
		Protected Overrides Sub DrawElement(g As Graphics, ScalingFactor As Single, TargetRect As Rectangle, CablePen As Pen, NameFont As Font, BackBrush As Brush)
			Dim ColorBackbone As Color
			' The wire colour prefers selection red, then a non-transparent tint, then the cable
			' pen colour; the border below falls back to black instead.
			If Me.IsSelected Then
				ColorBackbone = Color.Red
			Else
				If Me.TintColor.A > 0 Then
					ColorBackbone = Me.TintColor
				Else
					ColorBackbone = CablePen.Color
				End If
			End If
			Dim ColorActive As Color
			If Me.IsSelected Then
				ColorActive = Color.Red
			ElseIf Me.TintColor.A > 0 Then
				ColorActive = Me.TintColor
			Else
				ColorActive = Color.Black
			End If
			
			' The body height is 65% of TargetRect's height rounded by CInt, and its width is 2.75
			' times that; for a height of 20 the body is 13 by 35.75, centred in TargetRect.
			Dim wEleUnscaled As Single = CInt(TargetRect.Height * 0.65)
			
			Dim w As Single = CInt(wEleUnscaled) * 2.75F
			
			Dim rTarget As New RectangleF(CSng(TargetRect.Left + TargetRect.Width / 2 - w / 2), CSng(TargetRect.Top + TargetRect.Height / 2 - wEleUnscaled / 2), w, wEleUnscaled)
			'Width = 2.75 * wEle
			
			'draw course line
			Using dp As New Pen(ColorBackbone, CablePen.Width)
				g.DrawLine(dp, TargetRect.Left, CInt(TargetRect.Height / 2) + TargetRect.Top, TargetRect.Right, CInt(TargetRect.Height / 2) + TargetRect.Top)
			End Using
			
			Dim myRect As New RectangleF(rTarget.Location, New SizeF(rTarget.Width, rTarget.Height / 2))
			' The lower half starts one pixel higher and is one pixel taller, so the two gradient
			' halves meet without a gap.
			Dim myRect2 As New RectangleF(myRect.Left, myRect.Bottom - 1, rTarget.Width, rTarget.Height / 2 + 1)
			' Dark-to-light over the top half and light-to-dark over the bottom half give a shaded
			' body; the bottom is filled first so the top half paints over the shared row.
			Dim brush As New Drawing2D.LinearGradientBrush(myRect, Color.DarkGray, Color.LightGray, 90F)
			Dim rb2 As New Drawing2D.LinearGradientBrush(myRect2, Color.LightGray, Color.DarkGray, 90F)
			g.FillRectangle(rb2, myRect2.X, myRect2.Y, myRect2.Width, myRect2.Height)
			g.FillRectangle(brush, myRect.X, myRect.Y, myRect.Width, myRect.Height)
			
			If Me.TintColor.A > 0 Then
				' The tint is laid over the body at alpha 100 so the gradient remains visible
				' beneath it.
				Dim cColor As Color = Color.FromArgb(100, Me.TintColor)
				Using sb As New SolidBrush(cColor)
					g.FillRectangle(sb, rTarget)
				End Using
			End If
			
			brush.Dispose()
			rb2.Dispose()
			Using p As New Pen(ColorActive, 1)
				g.DrawRectangle(p, CInt(rTarget.X), CInt(rTarget.Y), CInt(rTarget.Width), CInt(rTarget.Height))
			End Using
			If Me.IsSelected Then
				' Selection adds a translucent red fill over the body after the border is drawn.
				Using sb As New SolidBrush(Color.FromArgb(75, 255, 0, 0))
					g.FillRectangle(sb, CInt(rTarget.X), CInt(rTarget.Y), CInt(rTarget.Width), CInt(rTarget.Height))
				End Using
			End If
			
			If NameFont IsNot Nothing Then
				Dim sName As String = Me.InCircuitName
				Dim szName As SizeF = g.MeasureString(sName, NameFont)
				g.DrawString(sName, NameFont, Brushes.Black, New PointF((TargetRect.Right + TargetRect.Left) / 2 - szName.Width / 2, TargetRect.Top - szName.Height))
			End If
			
		End Sub
		
		Public Overrides Function Impedance(Frequency As Double, Params() As Double, pIndex As Integer) As Complex
			' Purely real and independent of frequency.
			Return New Complex(Params(pIndex + 0), 0)
		End Function
		
		Public Overrides Function InverseImpedance(Frequency As Double, Params() As Double, pIndex As Integer) As Complex
			' A resistance of 0 gives an infinite Double conductance rather than an exception.
			Return New Complex(1 / Params(pIndex + 0), 0)
		End Function
		
		Public Overrides ReadOnly Property Name As String
			Get
				Return "Resistor"
			End Get
		End Property
		
		Public Overrides ReadOnly Property ParameterCount As Integer
			Get
				Return 1
			End Get
		End Property
		
		Public Overrides ReadOnly Property StandardParameterLowerLimits As Double()
			Get
				' A one-slot array holding 0, so the standard lower limit for resistance is 0.
				Return New Double(0) {}
			End Get
		End Property
		
		Public Overrides ReadOnly Property StandardParameterNames As String()
			Get
				Return {"Resistance"}
			End Get
		End Property
		
		Public Overrides ReadOnly Property StandardParameterUpperLimits As Double()
			Get
				Return {1.0E+15}
			End Get
		End Property
		
		Public Overrides ReadOnly Property StandardParameterValues As Double()
			Get
				Return {50.0}
			End Get
		End Property
		
		Public Overrides Function Clone() As Object
			Dim NewResistor As New clsResistor
			' Copies names, values and limits into arrays the new resistor already holds;
			' selection and tint are not set here.
			Me.ParameterNames.CopyTo(NewResistor.ParameterNames, 0)
			Me.ParameterValues.CopyTo(NewResistor.ParameterValues, 0)
			Me.LowerLimits.CopyTo(NewResistor.LowerLimits, 0)
			Me.UpperLimits.CopyTo(NewResistor.UpperLimits, 0)
			Return NewResistor
		End Function
		
		Public Overrides ReadOnly Property SortIndex As Integer
			Get
				Return 0
			End Get
		End Property
		
		Public Overrides Function GetTightLimits(Spectrum As ImpedanceSpectrum) As Double()()
			' Moves each bound four decades away from zero, whatever its sign. For ZReal 5..200
			' the limits are 5e-4..2e6. A negative minimum of -2 becomes -20000, a negative
			' maximum of -3 becomes -3e-4, and zero stays zero.
			Dim SpecMin As Double = Spectrum.ZReal.Min
			Dim SpecMax As Double = Spectrum.ZReal.Max
			
			Dim tmpMin As Double
			If SpecMin > 0 Then
				tmpMin = SpecMin / 10000
			Else
				tmpMin = SpecMin * 10000
			End If
			Dim tmpMax As Double
			If SpecMax > 0 Then
				tmpMax = SpecMax * 10000
			Else
				tmpMax = SpecMax / 10000
			End If
			'so threre might be elements in the Impedance which is lowe or above 4 decades of the zreal value
			Dim LowerLimit As Double() = {tmpMin}
			Dim UpperLimit As Double() = {tmpMax}
			Return {LowerLimit, UpperLimit}
		End Function
	End Class
End Namespace
