' Base class for graph objects that limit drawing to the area above Y zero, below it, or both. It
' stores the ClipArea setting, passes it on in CopyStyleTo, and gives pixel rectangles for each
' choice. UpdateDuringCreate is sealed: it first picks the side from the drag's start point and
' then calls UpdateClippedDuringCreate, which subclasses must implement.
Imports System.Drawing.Design
Imports prilarix.jwGraph.GraphObjects

Namespace GraphObjects
  ''' <summary>
  ''' Abstract class for objects that support clipping
  ''' </summary>
  Public MustInherit Class clsClippedGraphObject
    Inherits clsGraphObject

    Public Enum enClipArea
      Above0
      Under0
      Both
    End Enum

    ''' <summary>
    ''' zero is the pixel row of value 0 on the given axis. Under0 runs from there to the bottom and
    ''' Above0 from the top down to it. If zero is above the bounds, for example −20, Above0 gets
    ''' height −20.
    ''' </summary>
    Public Shared Function GetClipArea(cliparea As enClipArea, yaxis As Axis, bounds As Rectangle) As Rectangle
      Dim zero As Integer = yaxis.ValueToPixelPosition(0)
      Select Case cliparea
        Case enClipArea.Under0
          Return New Rectangle(0, zero, bounds.Width, bounds.Height - zero)
        Case enClipArea.Above0
          Return New Rectangle(0, 0, bounds.Width, zero)
        Case enClipArea.Both
          Return New Rectangle(0, 0, bounds.Width, bounds.Height)
      End Select
    End Function

    ''' <summary>
    ''' Gives a square of side 2×Size centred on p; p(10,10) with Size 3 gives (7,7,6,6).
    ''' </summary>
    Public Shared Function GetRectFromPoint(p As Point, Size As Integer) As Rectangle
      Return New Rectangle(p.X - Size, p.Y - Size, 2 * Size, 2 * Size)
    End Function

    Public Property ClipArea As enClipArea
      Get
        Return _ClipArea
      End Get
      Set(Value As enClipArea)
        _ClipArea = Value
        Me.Notify("ClipArea")
      End Set
    End Property
    Private _ClipArea As enClipArea

    Public Sub New(Parent As jwGraphControl, XAxis As Axis, YAxis As Axis)
      MyBase.New(Parent, XAxis, YAxis)
    End Sub

    Public Overrides Sub CopyStyleTo(Target As clsGraphObject)
      MyBase.CopyStyleTo(Target)
      ' ClipArea is copied only when the target is also a clipped object.
      If GetType(clsClippedGraphObject).IsAssignableFrom(Target.GetType) Then
        CType(Target, clsClippedGraphObject).ClipArea = ClipArea
      End If
    End Sub

    Public NotOverridable Overrides Sub UpdateDuringCreate(Startpoint As Point, CurrentPoint As Point)
      ' Both is kept as is. Otherwise the start point's value on the parent's Y1 axis decides,
      ' with exactly zero counting as Above0.
      If ClipArea <> enClipArea.Both Then
        'determine if to set Above0 or Under0
        If Parent.Y1Axis.PixelPositionToValue(Startpoint.Y) >= 0 Then
          Me.ClipArea = enClipArea.Above0
        Else
          Me.ClipArea = enClipArea.Under0
        End If
      End If
      Me.UpdateClippedDuringCreate(Startpoint, CurrentPoint)
    End Sub

    Protected MustOverride Sub UpdateClippedDuringCreate(Startpoint As Point, CurrentPoint As Point)

  End Class
End Namespace
