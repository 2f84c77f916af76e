' Root object that XmlSerializer reads from a "root" element. It holds the file header, a title, a
' fit id and the curves. Properties without attributes bind to child elements named exactly like
' the property.
Imports System
Imports System.Xml.Serialization

Namespace PremadePlugins.ImpedanceFileFormats.MuStat
<System.Xml.Serialization.XmlRootAttribute("root")> _
Public Class MTEISPFormat

	
	Private _file As FileDef
	
	Private _title As String
	
	Private _FitId As Integer
	
	Private _curves() As curve
	
	Public Property file() As FileDef
		Get
			Return Me._file
		End Get
		Set
			Me._file = value
		End Set
	End Property
	
	Public Property title() As String
		Get
			Return Me._title
		End Get
		Set
			Me._title = value
		End Set
	End Property
	
	Public Property FitId() As Integer
		Get
			Return Me._FitId
		End Get
		Set
			Me._FitId = value
		End Set
	End Property
	
	''' <summary>
	''' By XmlSerializer's default array handling, this reads a "curves" wrapper element holding one
	''' "curve" element per item.
	''' </summary>
	Public Property curves() As curve()
		Get
			Return Me._curves
		End Get
		Set
			Me._curves = value
		End Set
	End Property
End Class
End Namespace
