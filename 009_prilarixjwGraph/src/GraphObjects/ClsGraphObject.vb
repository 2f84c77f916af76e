' Provides the common base for objects drawn over a jwGraphControl in the coordinates of an X and
' a Y axis. Subclasses supply painting, mouse handles, hit testing, creation by dragging and their
' list of editable properties. The base turns that list into the object's custom type description,
' so property editors only see what GetProperties returns. UpDateByMouse's index refers to
' positions in the GetMouseHandles array, as AnnotationObject shows, and CopyStyleTo reuses the
' property list to transfer style by name.
Imports System.ComponentModel
Imports SvgNet.SvgGdi

Namespace GraphObjects

    Public MustInherit Class clsGraphObject
        Implements INotifyPropertyChanged, ICustomTypeDescriptor, IDisposable

        ''' <summary>
        ''' Mouse phase handed to UpDateByMouse; AnnotationObject opens its text editor only on Up.
        ''' </summary>
        Public Enum enMouseAction As Integer
            Down = 0
            Move = 1
            Up = 2
        End Enum

        Public Sub New(Parent As jwGraphControl, XAxis As Axis, YAxis As Axis)
            Me.Parent = Parent
            Me.XAxis = XAxis
            Me.YAxis = YAxis
        End Sub
        Public MustOverride Sub Paint(ByRef g As IGraphics, Bounds As Rectangle, ScalingFactorD As Double)
        Public MustOverride Function GetMouseHandles() As ObjectMouseHandle()
        Public MustOverride Sub UpDateByMouse(index As Integer, deltaX As Integer, deltaY As Integer, MouseAction As enMouseAction)
        Public MustOverride Sub UpdateDuringCreate(Startpoint As Point, CurrentPoint As Point)
        Public MustOverride Function IsMouseNear(MousePixelPosition As Point) As Boolean
        Public MustOverride Function VerifyAfterCreate() As Boolean
        Public MustOverride Function GetClassName() As String Implements ICustomTypeDescriptor.GetClassName
        Public MustOverride Function GetProperties() As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
        Protected MustOverride Sub Dispose(disposing As Boolean)

        ''' <summary>
        ''' Shows the general settings dialog with this object selected; the graph is repainted and
        ''' handle selection refreshed whatever the dialog result.
        ''' </summary>
        Public Overridable Sub ShowSettings()
            Using pa As New GeneralObjectSettings(Parent) With {.SelectedObject = Me}
                pa.ShowDialog(Parent.FindForm)
            End Using
            Parent.Invalidate()
            Parent.UpdateMouseHandleSelected()
        End Sub

        Public Property DrawHandles As Boolean = True
        Public Property Parent As jwGraphControl
        Public Property XAxis As Axis
        Public Property YAxis As Axis
        Public Property Name As String
        ''' <summary>
        ''' Indices into the GetMouseHandles array for the handles currently selected.
        ''' </summary>
        Public Property SelectedMHandleIndizes As New List(Of Integer)
#Region "INotifyPropertyChanged"
        ''' <summary>
        ''' Raises PropertyChanged for the given name. The auto-properties shown never call it, so
        ''' change events come only from explicit Notify calls.
        ''' </summary>
        Public Sub Notify(ByVal name As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(name))
        End Sub

        Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
#End Region
#Region "ICustomTypeDiscriptor"
        Public Function GetAttributes() As AttributeCollection Implements ICustomTypeDescriptor.GetAttributes
            Return AttributeCollection.Empty
        End Function

        ''' <summary>
        ''' Property editors show the user-visible Name as the component name.
        ''' </summary>
        Public Function GetComponentName() As String Implements ICustomTypeDescriptor.GetComponentName
            Return Name
        End Function

        Public Function GetConverter() As TypeConverter Implements ICustomTypeDescriptor.GetConverter
            Return Nothing
        End Function

        Public Function GetDefaultEvent() As EventDescriptor Implements ICustomTypeDescriptor.GetDefaultEvent
            Return Nothing
        End Function

        Public Function GetDefaultProperty() As PropertyDescriptor Implements ICustomTypeDescriptor.GetDefaultProperty
            Return Nothing
        End Function

        Public Function GetEditor(editorBaseType As Type) As Object Implements ICustomTypeDescriptor.GetEditor
            Return Nothing
        End Function

        Public Function GetEvents() As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
            Return EventDescriptorCollection.Empty
        End Function

        Public Function GetEvents(attributes() As Attribute) As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
            Return EventDescriptorCollection.Empty
        End Function

        ''' <summary>
        ''' The attribute filter is ignored; every call returns the subclass's full list.
        ''' </summary>
        Public Function GetProperties(attributes() As Attribute) As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
            Return GetProperties()
        End Function

        ''' <summary>
        ''' Every descriptor acts on this object itself.
        ''' </summary>
        Public Function GetPropertyOwner(pd As PropertyDescriptor) As Object Implements ICustomTypeDescriptor.GetPropertyOwner
            Return Me
        End Function
#End Region

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
        End Sub

        ''' <summary>
        ''' Minimum object size as a fraction of the axis-range diagonal, used by VerifyAfterCreate.
        ''' </summary>
        Protected Const DefaultMinsize As Double = 0.05

        ''' <summary>
        ''' Copies each exposed property through reflection to Target when Target has a property of
        ''' the same name and exactly the same type. Other properties are skipped, and a failing
        ''' setter is only logged to debug output. Between two RectangleObjects all four style
        ''' values move; from a RectangleObject to an AnnotationObject no name matches.
        ''' </summary>
        Public Overridable Sub CopyStyleTo(Target As clsGraphObject)
            Dim props = Me.GetProperties()
            If props IsNot Nothing Then
                For Each pd As PropertyDescriptor In props
                    Dim pi2 As System.Reflection.PropertyInfo = Target.GetType.GetProperty(pd.Name)
                    Dim pi = Me.GetType.GetProperty(pd.Name)
                    If pi2 IsNot Nothing AndAlso pi2.PropertyType = pi.PropertyType Then
                        Try
                            pi2.SetValue(Target, pi.GetValue(Me))
                        Catch ex As Exception
                            Debug.WriteLine("Value could not be set")
                        End Try
                    End If
                Next
            End If
        End Sub
    End Class

End Namespace
