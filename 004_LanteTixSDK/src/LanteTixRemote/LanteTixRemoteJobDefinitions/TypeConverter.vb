' Provides two property-grid converters, for ContactInformation and FTPServerOptions. Each lets
' its object expand into its own properties while the collapsed row shows a fixed caption instead
' of the type name. Each reports String support and returns its caption for that target whatever
' the value. All other conversions fall back to ExpandableObjectConverter.
Imports System.ComponentModel
Imports System.Globalization

Namespace LanteTixRemote.LanteTixRemoteJobDefinitions
Public Class ContactInformationTypeConverter
    Inherits ExpandableObjectConverter

    ''' <summary>
    ''' Reporting String support here is what makes the grid call ConvertTo for the caption.
    ''' </summary>
    Public Overrides Function CanConvertTo(context As ComponentModel.ITypeDescriptorContext, destinationType As System.Type) As Boolean
        If destinationType Is GetType(String) Then
            Return True
        End If

        Return MyBase.CanConvertTo(context, destinationType)
    End Function

    Public Overrides Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object

        If destinationType Is GetType(String) Then
            ' The value is ignored, so every instance, even Nothing, shows the same caption.
            Return "(Expand) Contact Information"
        End If

        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function
End Class

Public Class FTPServerOptionsTypeConverter
    Inherits ExpandableObjectConverter

    Public Overrides Function CanConvertTo(context As ComponentModel.ITypeDescriptorContext, destinationType As System.Type) As Boolean
        If destinationType Is GetType(String) Then
            Return True
        End If

        Return MyBase.CanConvertTo(context, destinationType)
    End Function

    Public Overrides Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object

        If destinationType Is GetType(String) Then
            ' As with the contact converter, the caption does not reflect the server address or
            ' any other setting.
            Return "(Expand) FTP Server Settings"
        End If

        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function
End Class
End Namespace
