' Four TypeConverter subclasses let the Windows Forms designer write data points and free,
' horizontal and vertical markers as constructor calls. Each one reports that it can convert to
' InstanceDescriptor. When asked, it looks up a public constructor by its exact parameter types
' and pairs it with the object's current property values, in the same order. Any other destination
' type or value goes to the base TypeConverter, which handles string conversion and otherwise
' throws NotSupportedException.
Imports System.ComponentModel
Imports System.ComponentModel.Design.Serialization
Imports System.Globalization
Imports System.Reflection

Public Class DatapointTypeConverter
    Inherits TypeConverter

    Public Overloads Overrides Function CanConvertTo(context As ITypeDescriptorContext, destinationType As Type) As Boolean
        If destinationType Is GetType(InstanceDescriptor) Then ' Allows conversion to an instance descriptor.
            Return True
        End If
        Return MyBase.CanConvertTo(context, destinationType)
    End Function

    Public Overloads Overrides Function ConvertTo(context As ITypeDescriptorContext, culture As CultureInfo, value As Object, destinationType As Type) As Object
        ' Both tests are needed. The descriptor is built only for a Datapoint; any other value
        ' with this destination type falls through to the base.
        If destinationType Is GetType(InstanceDescriptor) AndAlso TypeOf value Is Datapoint Then
            ' The type array must match the Datapoint constructor's parameter list exactly and in
            ' order. If that constructor's signature changes, this lookup and the argument array
            ' below must change with it.
            Dim Method As Reflection.ConstructorInfo = GetType(Datapoint).GetConstructor({GetType(Double), GetType(Double), GetType(Double), GetType(Double), GetType(Boolean), GetType(Object)})
            Dim DP As Datapoint = TryCast(value, Datapoint)
            ' Arguments follow the parameter order X, XError, Y, YError, IsMarked, Tag. The final
            ' True marks the descriptor complete, so the designer recreates the point with this
            ' constructor call alone and sets no further properties.
            Return New InstanceDescriptor(Method, New Object() {DP.X, DP.XError, DP.Y, DP.YError, DP.IsMarked, DP.Tag}, True)
        End If

        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function
End Class


Public Class FreeMarkerTypeConverter
    Inherits TypeConverter

    Public Overloads Overrides Function CanConvertTo(context As ITypeDescriptorContext, destinationType As Type) As Boolean
        If destinationType Is GetType(InstanceDescriptor) Then ' Allows conversion to an instance descriptor.
            Return True
        End If
        Return MyBase.CanConvertTo(context, destinationType)
    End Function

    Public Overloads Overrides Function ConvertTo(context As ITypeDescriptorContext, culture As CultureInfo, value As Object, destinationType As Type) As Object
        If destinationType Is GetType(InstanceDescriptor) AndAlso TypeOf value Is FreeMarker Then
            ' Looks up the (Double, Double, Axis.enumAxisLocation) constructor; the argument array
            ' below passes X, Y and YAxisType in that order.
            Dim Method As Reflection.ConstructorInfo = GetType(FreeMarker).GetConstructor({GetType(Double), GetType(Double), GetType(Axis.enumAxisLocation)})
            Dim FM As FreeMarker = TryCast(value, FreeMarker)
            Return New InstanceDescriptor(Method, New Object() {FM.X, FM.Y, FM.YAxisType}, True)
        End If

        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function
End Class


Public Class HorizontalMarkerTypeConverter
    Inherits TypeConverter

    Public Overloads Overrides Function CanConvertTo(context As ITypeDescriptorContext, destinationType As Type) As Boolean
        If destinationType Is GetType(InstanceDescriptor) Then ' Allows conversion to an instance descriptor.
            Return True
        End If
        Return MyBase.CanConvertTo(context, destinationType)
    End Function

    Public Overloads Overrides Function ConvertTo(context As ITypeDescriptorContext, culture As CultureInfo, value As Object, destinationType As Type) As Object
        If destinationType Is GetType(InstanceDescriptor) AndAlso TypeOf value Is HorizontalMarker Then
            ' A horizontal marker is rebuilt from its Y value and the Y axis it belongs to.
            Dim Method As Reflection.ConstructorInfo = GetType(HorizontalMarker).GetConstructor({GetType(Double), GetType(Axis.enumAxisLocation)})
            Dim FM As HorizontalMarker = TryCast(value, HorizontalMarker)
            Return New InstanceDescriptor(Method, New Object() {FM.Y, FM.YAxisType}, True)
        End If

        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function
End Class


Public Class VerticalMarkerTypeConverter
    Inherits TypeConverter

    Public Overloads Overrides Function CanConvertTo(context As ITypeDescriptorContext, destinationType As Type) As Boolean
        If destinationType Is GetType(InstanceDescriptor) Then ' Allows conversion to an instance descriptor.
            Return True
        End If
        Return MyBase.CanConvertTo(context, destinationType)
    End Function

    Public Overloads Overrides Function ConvertTo(context As ITypeDescriptorContext, culture As CultureInfo, value As Object, destinationType As Type) As Object
        If destinationType Is GetType(InstanceDescriptor) AndAlso TypeOf value Is VerticalMarker Then
            ' A vertical marker needs only its X position, so the single-Double constructor is
            ' used.
            Dim Method As Reflection.ConstructorInfo = GetType(VerticalMarker).GetConstructor({GetType(Double)})
            Dim FM As VerticalMarker = TryCast(value, VerticalMarker)
            Return New InstanceDescriptor(Method, New Object() {FM.X}, True)
        End If

        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function
End Class
