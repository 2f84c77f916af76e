Option Strict On
Option Explicit On
Imports Microsoft.VisualBasic
Imports System.Collections
Imports System.Runtime.InteropServices

Namespace NetFwTypeLib
''' <summary>
''' Only enumeration is declared. DispId -4 is the standard COM enumerator member, and the custom
''' marshaler turns the returned enumerator into a .NET IEnumerator.
''' </summary>
<ComImport>
<InterfaceType(ComInterfaceType.InterfaceIsIDispatch)>
<Guid("9C4C6277-5027-441E-AFAE-CA1F542DA009")>
<TypeIdentifier>
Public Interface INetFwRules
    Inherits IEnumerable

#Region "Pre-Windows 7"

#Region "Exclusions From Microsoft Documentation"

    ' Add ' Parameterised 
    ' Remove ' Parameterised
    ' Item ' Parameterised

#End Region ' Exclusions From Microsoft Documentation

    ''' <summary>
    ''' Returns an enumerator over the firewall rules.
    ''' </summary>
    <DispId(-4)>
    Shadows Function GetEnumerator() As <MarshalAs(UnmanagedType.CustomMarshaler, MarshalType:="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")> IEnumerator

#End Region ' Pre-Windows 7
End Interface
End Namespace
