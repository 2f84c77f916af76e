' Holds an element's description text, description font, font color and tint as properties that
' the component-model attributes group and label for property-grid editing, with a multiline
' editor for the text. FromElement reads these from a CircuitElement's ElementStyles and
' TintColor, building a Font from the stored name, size and style. After editing, SetToElement
' writes them back, so the usual cycle is FromElement, edit, then SetToElement.
Imports System.ComponentModel
Imports quasaNia.EquivalentCircuitv2

Namespace LanteTixUI.ModelStyler
Public Class EditableStyle

    Private _Description As String

    <DisplayName("Description")>
    <Description("A text displayed underneath the element in the drawn image")>
    <Category("Description")>
    <Editor(GetType(System.ComponentModel.Design.MultilineStringEditor), GetType(Drawing.Design.UITypeEditor))>
    Public Property Description As String
        Get
            Return _Description
        End Get
        Set(value As String)
            _Description = value
        End Set
    End Property

    Private _DescriptionFont As Font

    <DisplayName("Font")>
    <Description("The font of the description text")>
    <Category("Description")>
    Public Property DescriptionFont As Font
        Get
            Return _DescriptionFont
        End Get
        Set(value As Font)
            _DescriptionFont = value
        End Set
    End Property

    Private _DescriptionColor As Color

    <DisplayName("Font color")>
    <Description("The color of the description font")>
    <Category("Description")>
    Public Property DescriptionColor As Color
        Get
            Return _DescriptionColor
        End Get
        Set(value As Color)
            _DescriptionColor = value
        End Set
    End Property

    Private _ElementTint As Color

    <DisplayName("Element tint")>
    <Description("The highlight color of the element")>
    <Category("Element")>
    Public Property ElementTint As Color
        Get
            Return _ElementTint
        End Get
        Set(value As Color)
            _ElementTint = value
        End Set
    End Property

    ''' <summary>
    ''' The element's ElementStyles must be set, since it is read without a check, and each call
    ''' builds a new Font object.
    ''' </summary>
    Public Shared Function FromElement(element As CircuitElement) As EditableStyle
        Return New EditableStyle With {.Description = element.ElementStyles.Description,
            .DescriptionColor = element.ElementStyles.DescriptionFontColor,
            .DescriptionFont = New Font(element.ElementStyles.DescriptionFontName, element.ElementStyles.DescriptionFontSize, element.ElementStyles.DescriptionFontStyle),
            .ElementTint = element.TintColor}
    End Function

    ''' <summary>
    ''' ElementStyles is replaced by a fresh instance rather than updated, so any style fields not
    ''' copied below fall back to the defaults of a new ElementStyles.
    ''' </summary>
    Public Sub SetToElement(element As CircuitElement, PreserveDescription As Boolean)
        Dim oldDescription As String = String.Empty
        ' The old description has to be read before the replacement below, which discards it; if
        ' ElementStyles is Nothing, an empty description is kept.
        If PreserveDescription AndAlso Not element.ElementStyles Is Nothing Then
            oldDescription = element.ElementStyles.Description
        End If
        element.TintColor = ElementTint
        element.ElementStyles = New ElementStyles()
        If Not PreserveDescription Then
            element.ElementStyles.Description = Description
        Else
            element.ElementStyles.Description = oldDescription
        End If
        ' DescriptionFont must be set by now, or these reads fail; the font is split back into
        ' name, size and style.
        element.ElementStyles.DescriptionFontName = DescriptionFont.Name
        element.ElementStyles.DescriptionFontSize = DescriptionFont.Size
        element.ElementStyles.DescriptionFontStyle = DescriptionFont.Style
        element.ElementStyles.DescriptionFontColor = DescriptionColor
    End Sub
End Class
End Namespace
