' One curve in a MuStat XML file: names, channel number, group, curve type, and the nested points
' and technic objects. None of the properties have attributes, so each one is read from a child
' element whose name matches exactly, including case.
Imports System
Imports System.Xml.Serialization

Namespace PremadePlugins.ImpedanceFileFormats.MuStat

Public Class curve
	
	Private _name As String
	
	Private _title As String
	
	Private _channel As Integer
	
	Private _group As String
	
	Private _TypeEISCurve As String
	
	Private _points As points
	
	Private _technic As technic
	
	Public Property name() As String
		Get
			Return Me._name
		End Get
		Set
			Me._name = value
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
	
	''' <summary>
	''' A missing channel element leaves the value at 0, and text that is not an integer makes
	''' deserialization throw.
	''' </summary>
	Public Property channel() As Integer
		Get
			Return Me._channel
		End Get
		Set
			Me._channel = value
		End Set
	End Property
	
	Public Property group() As String
		Get
			Return Me._group
		End Get
		Set
			Me._group = value
		End Set
	End Property
	
	Public Property TypeEISCurve() As String
		Get
			Return Me._TypeEISCurve
		End Get
		Set
			Me._TypeEISCurve = value
		End Set
	End Property
	
	''' <summary>
	''' Stays Nothing when the file has no points element, so readers must check it before use.
	''' </summary>
	Public Property points() As points
		Get
			Return Me._points
		End Get
		Set
			Me._points = value
		End Set
	End Property
	
	Public Property technic() As technic
		Get
			Return Me._technic
		End Get
		Set
			Me._technic = value
		End Set
	End Property
End Class
End Namespace
