' Designer that lets a control be moved and resized only horizontally, since its selection rules
' omit top and bottom sizing.
Imports System.Windows.Forms.Design

Namespace LanteTixUI
Public Class FixedHeightControlDesigner
	Inherits ControlDesigner

	Public Sub New()
		AutoResizeHandles = True
	End Sub

	Public Overrides ReadOnly Property SelectionRules As SelectionRules
		Get
			Dim rules As SelectionRules =
					SelectionRules.Moveable _
				Or SelectionRules.LeftSizeable _
				Or SelectionRules.RightSizeable
			Return rules
		End Get
	End Property
End Class
End Namespace
