' Wraps one element factory, one parser and one shared geometry into a single entry point for
' circuit models. Text goes through the ModelProvider to become a Model and back again. Models are
' measured and drawn to bitmaps or SVG, or have their element rectangles reported, all against the
' same geometry. Every scale is first clamped to the range 0.1 to 5.0. The parser built in the
' constructor is reused by CreateElement, so parsed and hand-created elements share one parser.
Imports LanteTix.MathNG.EISModels
Imports LanteTix.MathNG.EISModels.ModelRendering
Imports LanteTix.MathNG.EISModels.Parsers
Imports LanteTix.MathNG.EISModels.Parsers.LanteTix

Namespace EISModels
	Public Class EISModelProvider
		Private ReadOnly factory As IElementFactory(Of Double)
		Private ReadOnly _parser As LanteTixModelParser(Of Double)
		Private ReadOnly provider As ModelProvider(Of Double)
		''' <summary>
		''' Used for both measuring and rendering, so the image sizes come from the same layout that
		''' is drawn.
		''' </summary>
		Private ReadOnly geometry As ModelGeometry

		Public Sub New(ByVal elementFactory As IElementFactory(Of Double))
			factory = elementFactory

			_parser = New LanteTixModelParser(Of Double)()
			' The ModelProvider receives the same parser instance that CreateElement later hands
			' to the factory.
			provider = New ModelProvider(Of Double)(_parser, factory)
			geometry = New ModelGeometry()
		End Sub

		Public ReadOnly Property Parser() As LanteTixModelParser(Of Double)
			Get
				Return _parser
			End Get
		End Property

		Public ReadOnly Property AvailableElements() As IReadOnlyCollection(Of String)
			Get
				Return factory.GetAllElements()
			End Get
		End Property

		Public Function Parse(ByVal modelString As String) As Model(Of Double)
			Return provider.Parse(modelString)
		End Function

		Public Function Print(ByVal model As Model(Of Double)) As String
			Return provider.Print(model)
		End Function

		Public Function MeasureModelImage(ByVal model As Model(Of Double), ByVal scale As Single) As ModelRendering.Size
			If model Is Nothing Then
				Throw New ArgumentNullException("model")
			End If

			' Clamping example: 0.05 becomes 0.1 and 8 becomes 5. A measured width of 123 at scale
			' 0.1 gives CInt(12.3), which is 12.
			scale = Math.Min(Math.Max(scale, 0.1F), 5.0F)

			Dim measured = model.Measure(geometry)

			Return New ModelRendering.Size(CInt(measured.Width * scale), CInt(measured.Height * scale))
		End Function

		Public Function GetModelImage(ByVal model As Model(Of Double), ByVal scale As Single) As Image
			' Passing Nothing means the bitmap is never cleared to a colour before drawing.
			Return GetModelImage(model, scale, New Dictionary(Of CircuitElement(Of Double), EISModelRendererElementStyle)(), Nothing)
		End Function

		Public Function GetModelImage(ByVal model As Model(Of Double), ByVal scale As Single, ByVal backgroundColor As Color) As Image
			Return GetModelImage(model, scale, New Dictionary(Of CircuitElement(Of Double), EISModelRendererElementStyle)(), backgroundColor)
		End Function

		Public Function GetModelImage(ByVal model As Model(Of Double), ByVal scale As Single, ByVal styles As Dictionary(Of CircuitElement(Of Double), EISModelRendererElementStyle), ByVal backgroundColor As Nullable(Of Color), Optional ByVal drawNames As Boolean = False) As Image
			If model Is Nothing Then
				Throw New ArgumentNullException("model")
			End If

			' A null styles argument is treated the same as an empty style map.
			If styles Is Nothing Then
				styles = New Dictionary(Of CircuitElement(Of Double), EISModelRendererElementStyle)()
			End If

			scale = Math.Min(Math.Max(scale, 0.1F), 5.0F)

			Dim renderer = New EISModelRendererManualScale(Of Double)(drawNames)
			' All three rendering paths set up the renderer identically: same drawNames and zero
			' padding.
			renderer.Padding = New Padding(0)

			Dim unscaledSize = model.Measure(geometry)
			Dim scaledSize = New ModelRendering.Size(CInt(unscaledSize.Width * scale), CInt(unscaledSize.Height * scale))
			' The bitmap is three pixels wider and taller than MeasureModelImage reports for the
			' same model and scale.
			Dim image = New Bitmap(scaledSize.Width + 3, scaledSize.Height + 3)

			If backgroundColor.HasValue Then
				' The background must be cleared before Render runs, because clearing afterwards
				' would erase the drawing.
				Using g As Graphics = Graphics.FromImage(image)
					g.Clear(backgroundColor.Value)
				End Using
			End If

			renderer.Render(image, scale, model, geometry, styles)

			Return image
		End Function

		Public Function GetSVGImage(ByVal model As Model(Of Double), ByVal scale As Single, ByVal styles As Dictionary(Of CircuitElement(Of Double), EISModelRendererElementStyle), Optional ByVal drawNames As Boolean = False) As String
			If model Is Nothing Then
				Throw New ArgumentNullException("model")
			End If

			If styles Is Nothing Then
				styles = New Dictionary(Of CircuitElement(Of Double), EISModelRendererElementStyle)()
			End If

			scale = Math.Min(Math.Max(scale, 0.1F), 5.0F)

			Dim renderer = New EISModelRendererManualScale(Of Double)(drawNames)
			renderer.Padding = New Padding(0)

			' The SVG path does not measure the model and takes no background colour.
			Return renderer.RenderSVG(scale, model, geometry, styles)
		End Function

		Public Function GetElementBounds(ByVal model As Model(Of Double), ByVal scale As Single, ByVal drawNames As Boolean) As IReadOnlyCollection(Of KeyValuePair(Of ModelRendering.Rectangle, CircuitElement(Of Double)))
			If model Is Nothing Then
				Throw New ArgumentNullException("model")
			End If

			' Uses the same clamp as the drawing methods, so a scale of 10 here means 5 there as
			' well.
			scale = Math.Min(Math.Max(scale, 0.1F), 5.0F)

			Dim renderer = New EISModelRendererManualScale(Of Double)(drawNames)
			renderer.Padding = New Padding(0)

			Return renderer.GetElementBounds(scale, model, geometry)
		End Function

		Public Function CreateElement(ByVal abbreviation As String) As CircuitElement(Of Double)
			' Delegates to the two-argument overload with empty arguments.
			Return CreateElement(abbreviation, String.Empty)
		End Function

		Public Function CreateElement(ByVal abbreviation As String, ByVal arguments As String) As CircuitElement(Of Double)
			Dim element As CircuitElement(Of Double) = factory.GetElement(abbreviation, arguments, _parser)

			' The factory returns Nothing for an abbreviation it does not recognise, and this is
			' turned into an ArgumentException.
			If element Is Nothing Then
				Throw New ArgumentException("The abbreviation does not exist")
			End If

			Return element
		End Function
	End Class
End Namespace
