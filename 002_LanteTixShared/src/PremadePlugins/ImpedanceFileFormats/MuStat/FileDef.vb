' Holds the header attributes of a MuStat XML file: device, type and an integer version. Each one
' is bound by XmlSerializer to an attribute of the same name.
Imports System
Imports System.Xml.Serialization

Namespace PremadePlugins.ImpedanceFileFormats.MuStat

Public Class FileDef
	
	Private _device As String
	
	Private _type As String
	
	Private _version As Integer
	
	<System.Xml.Serialization.XmlAttributeAttribute("device")> _
	Public Property device() As String
		Get
			Return Me._device
		End Get
		Set
			Me._device = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlAttributeAttribute("type")> _
	Public Property type() As String
		Get
			Return Me._type
		End Get
		Set
			Me._type = value
		End Set
	End Property
	
	''' <summary>
	''' A version attribute that is not an integer makes deserialization throw.
	''' </summary>
	<System.Xml.Serialization.XmlAttributeAttribute("version")> _
	Public Property version() As Integer
		Get
			Return Me._version
		End Get
		Set
			Me._version = value
		End Set
	End Property
End Class
End Namespace
