' Defines the abstract base for one circuit element. Subclasses supply metadata (parameter count,
' names, defaults, limits) and the impedance formula, while the base holds per-instance copies of
' the parameters, drawing, ordering and default limits. Most types copy their standard arrays into
' the instance arrays while being constructed, and the three element kinds tested in the
' constructor skip that step. Chain reads ParameterCount and these arrays in a fixed order to
' build the flat parameter vector.
Imports quasaNia.telnoVan.ComplexNumbers
Namespace EquivalentCircuitv2
    Public MustInherit Class CircuitElement
        Implements ICloneable
        Implements IComparable(Of CircuitElement)

        Public MustOverride ReadOnly Property SortIndex As Integer

        Public MustOverride ReadOnly Property UniqueID As Long

        Public MustOverride ReadOnly Property IsUserElement As Boolean
        Public MustOverride ReadOnly Property ElementDescription As String
        Public MustOverride ReadOnly Property ElementFormula As String
        Public MustOverride ReadOnly Property DefinedVariable As String
        Public MustOverride ReadOnly Property Abbreviation As String
        Public MustOverride ReadOnly Property Name As String
        Public MustOverride ReadOnly Property ParameterCount As Integer
        Public MustOverride ReadOnly Property StandardParameterNames() As String()
        Public MustOverride ReadOnly Property StandardParameterValues() As Double()
        Public MustOverride ReadOnly Property StandardParameterLowerLimits() As Double()
        Public MustOverride ReadOnly Property StandardParameterUpperLimits() As Double()

        ''' <summary>
        ''' By default the array has ParameterCount entries and all are False, so no parameter
        ''' starts fixed.
        ''' </summary>
        Public Overridable ReadOnly Property StandardParameterFixedStates() As Boolean()
            Get
                Dim fs(ParameterCount - 1) As Boolean
                For f As Integer = 0 To ParameterCount - 1
                    fs(f) = False
                Next
                Return fs
            End Get
        End Property
        ''' <summary>
        ''' pIndex gives the position in the shared Parameters array where this element's values
        ''' begin.
        ''' </summary>
        Public MustOverride Function Impedance(Frequency As Double, Parameters() As Double, pIndex As Integer) As Complex
        Public MustOverride Function Clone() As Object Implements ICloneable.Clone
        Public Property ElementStyles As ElementStyles
        Public Property InCircuitName As String
        Public Overridable ReadOnly Property IsTLM As Boolean
            Get
                Return False
            End Get
        End Property
        Public Overridable ReadOnly Property OnScreenName As String
            Get
                Return Me.Name
            End Get
        End Property
        Public Property IsSelected As Boolean
        Public Property TintColor As Color

        ''' <summary>
        ''' Per-instance copies filled by InitializeParameters. They are Nothing until it runs,
        ''' which depends on the constructor's type test.
        ''' </summary>
        Public ParameterValues() As Double
        Public ParameterNames() As String
        Public LowerLimits() As Double
        Public UpperLimits() As Double
        Public FixedStates() As Boolean

        Public Sub New()
            ' UserElement, GeneralizedTLM and every type derived from GeneralizedTLMBase skip the
            ' copy here, so their arrays stay unset at this point.
            If Me.GetType IsNot GetType(quasaNia.EquivalentCircuitv2.UserElement) AndAlso Me.GetType IsNot GetType(GeneralizedTLM) AndAlso Not GetType(GeneralizedTLMBase).IsAssignableFrom(Me.GetType) Then
                Me.InitializeParameters()
            End If
            Me.IsSelected = False
            Me.TintColor = Color.Transparent
            Me.ElementStyles = New ElementStyles
        End Sub

        ''' <summary>
        ''' Reciprocal of the impedance, so Z = 4 gives 0.25; subclasses may override it with their
        ''' own formula.
        ''' </summary>
        Public Overridable Function InverseImpedance(Frequency As Double, Parameters() As Double, pIndex As Integer) As Complex
            Return 1.0 / Me.Impedance(Frequency, Parameters, pIndex)
        End Function

        ''' <summary>
        ''' Swaps the caller's pen to the tint colour while drawing and then puts the old colour
        ''' back, so the shared pen leaves unchanged.
        ''' </summary>
        Public Sub PaintElement(g As Graphics, ScalingFactor As Single, TargetRect As Rectangle, CablePen As Pen, NameFont As Font, BackBrush As Brush)
            Dim oldcolor = CablePen.Color
            If Me.TintColor.A > 0 Then CablePen.Color = Me.TintColor
            Me.DrawElement(g, ScalingFactor, TargetRect, CablePen, NameFont, BackBrush)
            CablePen.Color = oldcolor
        End Sub

        ''' <summary>
        ''' Sizes each array to ParameterCount and copies the standard values in. A standard array
        ''' longer than ParameterCount makes CopyTo throw.
        ''' </summary>
        Public Sub InitializeParameters()
            ReDim ParameterValues(ParameterCount - 1)
            ReDim ParameterNames(ParameterCount - 1)
            ReDim LowerLimits(ParameterCount - 1)
            ReDim UpperLimits(ParameterCount - 1)
            ReDim FixedStates(ParameterCount - 1)

            StandardParameterValues.CopyTo(ParameterValues, 0)
            StandardParameterNames.CopyTo(ParameterNames, 0)
            StandardParameterLowerLimits.CopyTo(LowerLimits, 0)
            StandardParameterUpperLimits.CopyTo(UpperLimits, 0)
            ' If the fixed-state override returns Nothing, the copy is skipped and FixedStates
            ' stays all False.
            StandardParameterFixedStates?.CopyTo(FixedStates, 0)

        End Sub

        Protected Overridable Sub DrawElement(g As Graphics, ScalingFactor As Single, TargetRect As Rectangle, CablePen As Pen, NameFont As Font, BackBrush As Brush)
            StandardPaint(g, ScalingFactor, TargetRect, NameFont)
        End Sub

        Public Overrides Function ToString() As String
            Return Me.Abbreviation
        End Function
        Public Sub StandardPaint(g As Graphics, ScalingFactor As Single, TargetRect As Rectangle, NameFont As Font)
            Dim thiscolor As Color
            ' Colour priority: selection draws red, then any visible tint, then black.
            If Me.IsSelected Then
                thiscolor = Color.Red
            ElseIf Me.TintColor.A > 0 Then
                thiscolor = Me.TintColor
            Else
                thiscolor = Color.Black
            End If
            ' Narrowing by one pixel keeps the right border line inside the target area, since
            ' DrawRectangle covers width plus one pixel.
            TargetRect = New Rectangle(TargetRect.X, TargetRect.Y, TargetRect.Width - 1, TargetRect.Height)
            Using ele_border As New Pen(thiscolor)

                Using printformat As New StringFormat(StringFormat.GenericTypographic)
                    printformat.LineAlignment = StringAlignment.Center
                    printformat.Alignment = StringAlignment.Center
                    printformat.FormatFlags = StringFormatFlags.NoClip

                    ' Letter height follows the box: a 22-pixel-high box gives a 20-pixel font.
                    Using eleFont As New Font("Arial", CInt(TargetRect.Height / 1.1), GraphicsUnit.Pixel)
                    ele_border.Alignment = Drawing2D.PenAlignment.Inset

                    Using grad_brush As New Drawing2D.LinearGradientBrush(TargetRect.Location, New Point(TargetRect.X, TargetRect.Bottom), Color.White, Color.LightGray)
                        g.FillRectangle(grad_brush, TargetRect)
                    End Using
                    g.DrawRectangle(ele_border, TargetRect)

                    Using dtext_brush As New SolidBrush(thiscolor)
                        ' Transmission-line element types show the fixed label "Tlmx" instead of
                        ' their Abbreviation.
                        If TypeOf Me Is GeneralizedTLM Then
                            g.DrawString("Tlmx", eleFont, dtext_brush, TargetRect, printformat)
                        ElseIf GetType(GeneralizedTLMBase).IsAssignableFrom(Me.GetType) Then
                            g.DrawString("Tlmx", eleFont, dtext_brush, TargetRect, printformat)
                        Else
                            g.DrawString(Me.Abbreviation, eleFont, dtext_brush, TargetRect, printformat)
                        End If
                    End Using
                    End Using
                End Using
            End Using
            If NameFont IsNot Nothing Then
                Dim NameText = InCircuitName
                Dim namesize = g.MeasureString(NameText, NameFont)
                ' The in-circuit name is centred over the box with its bottom on the box's top
                ' edge, always in black.
                g.DrawString(NameText, NameFont, Brushes.Black, New PointF(CSng((TargetRect.Right + TargetRect.Left) / 2 - namesize.Width / 2), TargetRect.Top - namesize.Height))
            End If
        End Sub

        ''' <summary>
        ''' Orders by SortIndex, and a Nothing argument sorts before any element.
        ''' </summary>
        Public Function CompareTo(other As CircuitElement) As Integer Implements IComparable(Of CircuitElement).CompareTo
            If other Is Nothing Then
                Return 1
            Else
                Return Me.SortIndex.CompareTo(other.SortIndex)
            End If
        End Function

        ''' <summary>
        ''' The default ignores the spectrum and returns the standard bounds as {lower, upper}, the
        ''' pair order that Chain reads.
        ''' </summary>
        Public Overridable Function GetTightLimits(Spectrum As ImpedanceSpectrum) As Double()()
            Return {Me.StandardParameterLowerLimits, Me.StandardParameterUpperLimits}
        End Function

    End Class
End Namespace
