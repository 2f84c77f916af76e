' Models an ideal inductor. It has one parameter, an impedance of iωL, a schematic of four
' overlapping coil circles, and fitting bounds inferred from the positive imaginary tail of a
' measured spectrum. Drawing uses the selection and tint state held by the base element.
' GetTightLimits returns a lower row and an upper row, the same layout the other elements use.
Imports System.Drawing
Imports quasaNia.telnoVan.ComplexNumbers

Namespace EquivalentCircuitv2
	Public Class clsInductor
		Inherits CircuitElement
		
		Public Const UniqueIDField As Long = 607433167
		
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
				Return "A basic Inductor with Z(w)=iwL."
			End Get
		End Property
		
		Public Overrides ReadOnly Property Abbreviation As String
			Get
				Return "I"
			End Get
		End Property
		
		Public Overrides ReadOnly Property DefinedVariable As String
			Get
				Return "Z"
			End Get
		End Property
		
		Public Overrides ReadOnly Property ElementFormula As String
			Get
				Return "i*w*Inductance"
			End Get
		End Property
		
		Public Overrides Function Impedance(Frequency As Double, Params() As Double, pIndex As Integer) As Complex
			' Puts ω·L on the imaginary axis; for example, L=1e-5 H at 1 kHz gives about 0.0628i
			' Ω.
			Return New Complex(0, 2 * Math.PI * Frequency * Params(pIndex + 0))
		End Function
		
		Public Overrides Function InverseImpedance(Frequency As Double, Params() As Double, pIndex As Integer) As Complex
			' 1/(iωL) equals -i/(ωL), so only a negative imaginary part is built; at 0 Hz or with
			' L=0 the Double division yields an infinity, not an exception.
			Return New Complex(0, -1 / (2 * Math.PI * Frequency * Params(pIndex + 0)))
		End Function
		
		Public Overrides Function Clone() As Object
			Dim NewInductor As New clsInductor
			' Copies names, values and limits into arrays the new inductor already holds; other
			' state such as selection or tint is not set here.
			Me.ParameterNames.CopyTo(NewInductor.ParameterNames, 0)
			Me.ParameterValues.CopyTo(NewInductor.ParameterValues, 0)
			Me.LowerLimits.CopyTo(NewInductor.LowerLimits, 0)
			Me.UpperLimits.CopyTo(NewInductor.UpperLimits, 0)
			Return NewInductor
		End Function
		
		Protected Overrides Sub DrawElement(g As Graphics, ScalingFactor As Single, TargetRect As Rectangle, CablePen As Pen, NameFont As Font, BackBrush As Brush)
			' Selection takes precedence over tint, and tint is used only when its alpha is
			' non-zero; the coils fall back to black, while the wire falls back to the cable pen
			' colour.
			Dim ColorActive As Color
			If Me.IsSelected Then
				ColorActive = Color.Red
			ElseIf Me.TintColor.A > 0 Then
				ColorActive = Me.TintColor
			Else
				ColorActive = Color.Black
			End If
			Dim ColorBackbone As Color
			If Me.IsSelected Then
				ColorBackbone = Color.Red
			Else
				If Me.TintColor.A > 0 Then
					ColorBackbone = Me.TintColor
				Else
					ColorBackbone = CablePen.Color
				End If
			End If
			
			' Coil diameter d is 70% of the height, and neighbouring coils overlap by c=0.3d, so
			' four coils span 4d-3c=3.1d. For a height of 20 that is d=14, an overlap of 4.2 and a
			' width of 43.4, centred horizontally in TargetRect.
			Dim d As Single = CSng(TargetRect.Height * 0.7)
			Dim c As Double = d * 0.3
			
			Dim CoilsCount As Integer = 4
			Dim cTotal As Double = d * CoilsCount - (CoilsCount - 1) * c
			Dim xStart As Double = TargetRect.Left + TargetRect.Width / 2 - cTotal / 2
			Dim r As Single = d / 2
			
			Dim CoilsXStart As New List(Of Single)
			For ic As Integer = 0 To CoilsCount - 1
				' Stores each coil centre, d-c to the right of the previous one.
				CoilsXStart.Add(CSng(xStart + r + ic * (d - c)))
			Next
			Dim yStartCircle As Single = TargetRect.Top + TargetRect.Height / 2 - r
			Dim YCourseLine As Integer = CInt(TargetRect.Height / 2) + TargetRect.Top
			'draw course line
			Using dp As New Pen(ColorBackbone, CablePen.Width)
				' The wire crosses the whole rectangle first, so the filled coils drawn afterwards
				' hide it inside the circles.
				g.DrawLine(dp, TargetRect.Left, YCourseLine, TargetRect.Right, YCourseLine)
			End Using
			g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
			' A missing brush or a fully transparent solid brush would leave the wire showing
			' through the coils, so white is substituted in those cases.
			Dim BackColorIsTransparent As Boolean = False
			If BackBrush IsNot Nothing Then
				If TypeOf (BackBrush) Is SolidBrush Then
					If CType(BackBrush, SolidBrush).Color.A = 0 Then BackColorIsTransparent = True
				End If
			Else
				BackColorIsTransparent = True
			End If
			
			Dim DrawBrush As Brush
			
			If BackColorIsTransparent Then
				DrawBrush = New SolidBrush(Color.White)
			Else
				DrawBrush = BackBrush
			End If
			'big outer border
			
			Using p As New Pen(ColorActive, 2 * ScalingFactor)
				For ic As Integer = 0 To CoilsXStart.Count - 1
					' Filling each circle before outlining it also covers the right-hand part of
					' the previous coil's outline, which gives the overlapping-loop look.
					g.FillEllipse(DrawBrush, CoilsXStart(ic) - r, yStartCircle, d, d)
					g.DrawEllipse(p, CoilsXStart(ic) - r, yStartCircle, d, d)
				Next
			End Using
			If BackColorIsTransparent Then
				' Only the white brush created here is disposed; a supplied BackBrush stays with
				' the caller.
				DrawBrush.Dispose()
			End If
			'reset Smoothing
			g.SmoothingMode = Drawing2D.SmoothingMode.Default
			
			If NameFont IsNot Nothing Then
				Dim sName As String = Me.InCircuitName
				Dim szName As SizeF = g.MeasureString(sName, NameFont)
				' The name is centred horizontally and placed just above TargetRect.
				g.DrawString(sName, NameFont, Brushes.Black, New PointF((TargetRect.Right + TargetRect.Left) / 2 - szName.Width / 2, TargetRect.Top - szName.Height))
			End If
		End Sub
		
		Public Overrides ReadOnly Property Name As String
			Get
				Return "Inductor"
			End Get
		End Property
		
		Public Overrides ReadOnly Property ParameterCount As Integer
			Get
				Return 1
			End Get
		End Property
		
		
		Public Overrides ReadOnly Property StandardParameterLowerLimits As Double()
			Get
				Return {1.0E-15}
			End Get
		End Property
		
		Public Overrides ReadOnly Property StandardParameterNames As String()
			Get
				Return {"Inductance"}
			End Get
		End Property
		
		Public Overrides ReadOnly Property StandardParameterUpperLimits As Double()
			Get
				Return {1.0E+15}
			End Get
		End Property
		
		Public Overrides ReadOnly Property StandardParameterValues As Double()
			Get
				Return {0.00001}
			End Get
		End Property
		
		Public Overrides ReadOnly Property SortIndex As Integer
			Get
				Return 2
			End Get
		End Property
		
		Public Overrides Function GetTightLimits(Spectrum As ImpedanceSpectrum) As Double()()
			' Returns a one-entry lower row of 0 and a one-entry upper row for the inductance;
			' with no positive imaginary part anywhere, the upper bound is a fixed 10000.
			If Spectrum.ZImag.Max > 0 Then
				'automatisch mittelwert der letzten 3 bestimmen, denn wenn das kein Messbug ist, dann hat man eine Drahtzuleitung :-(
				Dim ListTmpFrequencies As New List(Of Double)
				Dim ListTmpZImag As New List(Of Double)
				' Walks back from the last point over at most three points (Count-1 down to
				' Count-3, or down to 0 for shorter spectra). It stops at the first non-positive
				' imaginary part, so only a contiguous positive run at the end is used.
				For iz As Integer = Spectrum.ZImag.Count - 1 To Math.Max(0, Spectrum.ZImag.Count - 1 - 2) Step -1
					If Spectrum.ZImag(iz) > 0 Then
						ListTmpZImag.Add(Spectrum.ZImag(iz))
						ListTmpFrequencies.Add(Spectrum.Frequencies(iz))
					Else
						Exit For
					End If
				Next
				If ListTmpZImag.Count = 0 Then
					'so we put an arbitrary upper boundary
					Dim RangeArray As Double()() = New Double(1)() {}
					RangeArray(0) = New Double(0) {}
					RangeArray(1) = {10000}
					Return RangeArray
				Else
					Dim AverageInductor As Double = 0
					For ix As Integer = 0 To ListTmpZImag.Count - 1
						' Each point contributes L=ZImag/(2πf) to the sum.
						AverageInductor += ListTmpZImag(ix) / (2 * Math.PI * ListTmpFrequencies(ix))
					Next
					Dim RangeArray As Double()() = New Double(1)() {}
					RangeArray(0) = New Double(0) {}
					' The sum is divided by the number of points and raised three decades. Three points of 1e-5 H
					' give an upper bound of 0.01 H.
					RangeArray(1) = {(AverageInductor / ListTmpZImag.Count) * 1000}
					Return RangeArray
				End If
			Else
				'so we put an arbitrary upper boundary
				Dim RangeArray As Double()() = New Double(1)() {}
				RangeArray(0) = New Double(0) {}
				RangeArray(1) = {10000}
				Return RangeArray
			End If
		End Function
	End Class
End Namespace
