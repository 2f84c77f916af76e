' Snapshots a chain's cable color and width and an element's description font and tint as plain
' properties, with colors held as StorableColor so they can be stored and restored. FromChain
' captures both parts in one object, and the two SetTo overloads apply the chain part and the
' element part separately to existing style objects.
Imports quasaNia.EquivalentCircuitv2

Namespace LanteTixUI.ModelStyler
Public Class StorableStyle
    Public Property CableColor As StorableColor
    Public Property CableWidth As Single

    Public Property DescriptionColor As StorableColor
    Public Property DescriptionFontName As String
    Public Property DescriptionFontSize As Single
    Public Property DescriptionFontStyle As FontStyle

    Public Property ElementTint As StorableColor

    ''' <summary>
    ''' Returns Nothing when either the chain or the element has no styles, so callers must check
    ''' before calling SetTo.
    ''' </summary>
    Public Shared Function FromChain(chain As Chain, element As CircuitElement) As StorableStyle
        If chain.ChainStyles Is Nothing OrElse element.ElementStyles Is Nothing Then
            Return Nothing
        Else
            Return New StorableStyle With {.CableColor = StorableColor.FromColor(chain.ChainStyles.CableColor), .CableWidth = chain.ChainStyles.CableThickness,
                .DescriptionColor = StorableColor.FromColor(element.ElementStyles.DescriptionFontColor), .DescriptionFontName = element.ElementStyles.DescriptionFontName,
                .DescriptionFontSize = element.ElementStyles.DescriptionFontSize, .DescriptionFontStyle = element.ElementStyles.DescriptionFontStyle, .ElementTint = StorableColor.FromColor(element.TintColor)}
        End If
    End Function

    ''' <summary>
    ''' Updates the existing ChainStyles in place, so it must not be Nothing, and other chain style
    ''' fields are kept.
    ''' </summary>
    Public Sub SetTo(c As Chain)
        c.ChainStyles.CableColor = CableColor.ToColor()
        c.ChainStyles.CableThickness = CableWidth
    End Sub

    ''' <summary>
    ''' The element's description text is left unchanged, and ElementStyles must already exist.
    ''' </summary>
    Public Sub SetTo(e As CircuitElement)
        e.TintColor = ElementTint.ToColor()
        e.ElementStyles.DescriptionFontColor = DescriptionColor.ToColor()
        e.ElementStyles.DescriptionFontName = DescriptionFontName
        e.ElementStyles.DescriptionFontSize = DescriptionFontSize
        e.ElementStyles.DescriptionFontStyle = DescriptionFontStyle
    End Sub
End Class

Public Class StorableColor
    Public Property A As Integer
    Public Property R As Integer
    Public Property G As Integer
    Public Property B As Integer
    Public Property Name As String

    ''' <summary>
    ''' Name is filled only for named colors, such as Color.Red giving "Red"; other colors keep only
    ''' their ARGB values, for example (255, 10, 20, 30).
    ''' </summary>
    Public Shared Function FromColor(c As Color) As StorableColor
        Return New StorableColor With {.A = c.A, .R = c.R, .G = c.G, .B = c.B, .Name = If(c.IsNamedColor, c.Name, Nothing)}
    End Function

    Public Function ToColor() As Color
        ' A stored name takes precedence over the ARGB components, so a named color is restored by
        ' its name.
        If Name IsNot Nothing Then
            Return Color.FromName(Name)
        Else
            Return Color.FromArgb(A, R, G, B)
        End If
    End Function
End Class
End Namespace
