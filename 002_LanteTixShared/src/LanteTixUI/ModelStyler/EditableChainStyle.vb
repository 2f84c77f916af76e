' Lets a chain's cable color and thickness be edited as a standalone object. The DisplayName,
' Description and Category attributes label and group them in a property grid. FromChain copies
' the values out, and SetToChain writes them back.
Imports System.ComponentModel

Namespace LanteTixUI.ModelStyler

Public Class EditableChainStyle
    ''' <summary>
    ''' The color of the cables between elements
    ''' </summary>
    <DisplayName("Cable color")>
    <Description("The color of the cables between elements")>
    <Category("Style")>
    Property CableColor As Color
    ''' <summary>
    ''' The thickness of the cables between elements
    ''' </summary>
    <DisplayName("Cable thickness")>
    <Description("The thickness of the cables between elements")>
    <Category("Style")>
    Property CableThickness As Single

    Public Shared Function FromChain(chain As quasaNia.EquivalentCircuitv2.Chain) As EditableChainStyle
        ' Reads chain.ChainStyles directly, so that object must already exist.
        Return New EditableChainStyle With {.CableColor = chain.ChainStyles.CableColor, .CableThickness = chain.ChainStyles.CableThickness}
    End Function

    Public Sub SetToChain(chain As quasaNia.EquivalentCircuitv2.Chain)
        ' Replaces the chain's style object instead of editing it. Any other setting on the old
        ' object reverts to what a new ChainStyles holds, and other holders of the old object no
        ' longer see changes.
        chain.ChainStyles = New quasaNia.EquivalentCircuitv2.ChainStyles
        chain.ChainStyles.CableColor = CableColor
        chain.ChainStyles.CableThickness = CableThickness
    End Sub
End Class
End Namespace
