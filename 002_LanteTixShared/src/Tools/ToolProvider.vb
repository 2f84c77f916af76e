' Finds tool classes in assemblies by reflection, keeps them in one list sorted with the default
' comparer, and tracks a selected index, announcing list and selection changes through events. The
' constructor loads the non-excluded direct subclasses of T from the executing assembly and
' selects the first. LoadFromFile and LoadFromAssembly only return new candidates, so callers
' merge them with AddTools. The index is -1 when the list is empty.
Imports System.Reflection
Imports LanteTix_SDK

Namespace Tools
	''' <summary>
	''' Placing this on a class derived directly from T keeps DoLoad from instantiating it.
	''' </summary>
	Public Class ExcludeFromToolProviderAttribute
		Inherits Attribute
	End Class


#Region "Event Args"
	''' <summary>Contains Information about a log message</summary>
	Public Class LogMessageEventArgs
		Inherits EventArgs
		''' <summary>The Root in which the message originated</summary>
		Public Root As String
		''' <summary>The Message text</summary>
		Public Message As String
		''' <summary>Determines whether the message is an exception</summary>
		Public IsException As Boolean
		''' <summary>If <see cref="IsException"/>, contains a reference to the exception</summary>
		Public Exception As Exception

		''' <summary>Creates a new <see cref="LogMessageEventArgs"/> instance</summary>
		''' <param name="root">The Root in which the message to store originated</param>
		''' <param name="Message">The textual message to store</param>
		Public Sub New(root As String, Message As String)
			Me.Root = root
			Me.Message = Message
			IsException = False
			Exception = Nothing
		End Sub
		''' <summary>Creates a new <see cref="LogMessageEventArgs"/> instance</summary>
		''' <param name="Root">The Root in which the message to store originated</param>
		''' <param name="Ex">The exception to store</param>
		Public Sub New(Root As String, Ex As Exception)
			Me.Root = Root
			IsException = True
			Exception = Ex
			Message = ""
		End Sub
	End Class
#End Region

	Public Class ToolProvider(Of T As {Interfaces.IOrdered, Interfaces.ITool})
		Event CurrentToolChanged(sender As Object, e As EventArgs)
		Event ConverterListChanged(sender As Object, e As EventArgs)
		Event LogMessage(sender As Object, e As LogMessageEventArgs)
		Sub OnMessage(Root As String, Message As String)
			RaiseEvent LogMessage(Me, New LogMessageEventArgs(Root, Message))
		End Sub
		Sub OnMessage(Root As String, Ex As Exception)
			RaiseEvent LogMessage(Me, New LogMessageEventArgs(Root, Ex))
		End Sub

		Private _IsLoaded As Boolean
		Public ReadOnly Property IsLoaded As Boolean
			Get
				Return _IsLoaded
			End Get
		End Property

		Private _Tools As List(Of T)
		Public ReadOnly Property AvailableTools As List(Of T)
			Get
				Return _Tools
			End Get
		End Property
		Private _Index As Integer
		Public Property Index As Integer
			Get
				Return _Index
			End Get
			Set(value As Integer)
				If Not IsLoaded Then Exit Property
				' Clamps to 0..Count-1: with three tools, 7 becomes 2 and -5 becomes 0; the event
				' fires only when the clamped value differs from the old one.
				Dim newval = Math.Min(Math.Max(0, value), _Tools.Count - 1)
				Dim changed As Boolean = Not newval = _Index
				_Index = newval
				If changed Then RaiseEvent CurrentToolChanged(Me, New EventArgs)
			End Set
		End Property
		Public Sub SelectNext()
			Dim Old = _Index
			_Index += 1
			' Wraps past the end to 0, or to -1 when the list is empty.
			If _Index >= _Tools.Count Then _Index = Math.Min(0, _Tools.Count - 1)
			If Old <> Index Then RaiseEvent CurrentToolChanged(Me, New EventArgs)
		End Sub
		Public Sub SelectPrevious()
			Dim Old As Integer = _Index
			_Index -= 1
			' Wraps below 0 to the last index; an empty list gives -1.
			If _Index < 0 Then _Index = _Tools.Count - 1
			If Old <> Index Then RaiseEvent CurrentToolChanged(Me, New EventArgs)
		End Sub

		''' <summary>
		''' The match is case-insensitive, the first match wins, and an unknown name leaves the
		''' selection unchanged; going through Index applies clamping and raises the change event.
		''' </summary>
		Public Sub SelectTool(Name As String)
			Dim Source = LCase(Name)
			Dim idx As Integer = -1
			For X As Integer = 0 To _Tools.Count - 1
				If LCase(_Tools(X).Name) = Source Then idx = X : Exit For
			Next
			If idx <> -1 Then Index = idx
		End Sub

		Public Function GetTool(Name As String) As T
			If Name Is Nothing Then Return Nothing
			Dim Source = LCase(Name)

			For X As Integer = 0 To _Tools.Count - 1
				If LCase(_Tools(X).Name) = Source Then Return _Tools(X)
			Next
			Return Nothing
		End Function

		''' <summary>
		''' Target is left untouched when no tool matches.
		''' </summary>
		Public Function TryGetTool(Name As String, ByRef Target As T) As Boolean
			Dim Result = GetTool(Name)
			If Result Is Nothing Then Return False
			Target = Result
			Return True
		End Function

		Public Function ContainsTool(Name As String) As Boolean
			Dim Source = LCase(Name)

			For x As Integer = 0 To _Tools.Count - 1
				If LCase(_Tools(x).Name) = Source Then Return True
			Next
			Return False
		End Function

		Public Sub LoadFromExecutingAssembly()
			' Replaces the list, so tools added earlier through AddTools are discarded and the
			' duplicate check in DoLoad sees an empty list.
			_Tools = New List(Of T)()
			Dim ownAssembly = System.Reflection.Assembly.GetExecutingAssembly
			Dim P = DoLoad(ownAssembly, False)
			_Tools.AddRange(P)
			_Tools.Sort()
			BaseCount = _Tools.Count
			_IsLoaded = True
			RaiseEvent ConverterListChanged(Me, New EventArgs)
		End Sub

		Public Sub AddTools(Tools As IEnumerable(Of T))
			If Tools Is Nothing Then Exit Sub
			' The selected tool is remembered by reference so that after re-sorting the index
			' follows it rather than its old position.
			Dim Sel As T = If(_Index >= 0, _Tools(_Index), Nothing)
			_Tools.AddRange(Tools)
			_Tools.Sort()
			If _Index >= 0 Then _Index = _Tools.IndexOf(Sel)
			RaiseEvent ConverterListChanged(Me, New EventArgs)
		End Sub

		Private Function DoLoad(a As Reflection.Assembly, DoRaise As Boolean) As List(Of T)
			Dim ToolType = GetType(T)
			Dim Added As Integer = 0
			Dim Ret As New List(Of T)
			For Each TP In a.GetTypes
				' Only types whose immediate base is exactly T qualify, so T itself and deeper
				' descendants are skipped; each must have a public parameterless constructor for
				' CreateInstance.
				If TP.BaseType IsNot ToolType Then Continue For
				If TP.GetCustomAttributes(Of ExcludeFromToolProviderAttribute).Any Then Continue For
				Dim C = CType(Activator.CreateInstance(TP), T)
				Dim Already As Boolean = False
				For Each ct In _Tools
					' Duplicates are judged against the current list only, by identical type or
					' case-sensitive equal Name, so two new types sharing a name in the same
					' assembly both pass.
					If ct.GetType Is TP OrElse C.Name = ct.Name Then Already = True
				Next
				If Already Then Continue For
				Ret.Add(C)
				Added += 1
			Next
			If DoRaise Then RaiseEvent ConverterListChanged(Me, New EventArgs)
			Return Ret
		End Function
		Function LoadFromFile(fn As String) As List(Of T)
			' Returns candidates without adding them; pass the result to AddTools. Before loading
			' this gives an empty list, while LoadFromAssembly gives Nothing.
			If Not _IsLoaded OrElse _Tools Is Nothing Then Return New List(Of T)
			Dim toolAssembly = Reflection.Assembly.LoadFile(fn)
			Return DoLoad(toolAssembly, False)
		End Function
		Public Function LoadFromAssembly(a As Reflection.Assembly) As List(Of T)
			If Not _IsLoaded OrElse _Tools Is Nothing Then Return Nothing
			Return DoLoad(a, False)
		End Function
		''' <summary>Gets the currently selected tool</summary>
		Public ReadOnly Property Current As T
			Get
				' Needs a selection: Index is -1 when no tools are loaded.
				Return _Tools(Index)
			End Get
		End Property

		Sub New()
			_Index = -1
			_IsLoaded = False
			BaseCount = 0
			LoadFromExecutingAssembly()
			' Selection starts at the first sorted tool, or stays -1 if none were found.
			If _Tools.Count > 0 Then _Index = 0
		End Sub

		Private BaseCount As Integer
		Sub RemoveTool(Tool As T)
			If Not _Tools.Contains(Tool) Then Exit Sub
			_Tools.Remove(Tool)
			' Clamps the selection only when it fell past the end; removing a tool before the
			' selected one shifts which tool the index names without raising CurrentToolChanged.
			If _Index >= _Tools.Count Then _Index = _Tools.Count - 1 : RaiseEvent CurrentToolChanged(Me, New EventArgs)
			RaiseEvent ConverterListChanged(Me, New EventArgs)
		End Sub
	End Class
End Namespace
