' Offers a collection of balloons by integer index through DispId 0, the COM default member.
Imports System.Runtime.InteropServices

Namespace Inventor
<ComImport> _
<Guid("3DFE3282-5B67-431A-A890-040098957C1C")> _
<InterfaceType(ComInterfaceType.InterfaceIsIDispatch)> _
<TypeIdentifier> _
Public Interface Balloons
    Inherits IEnumerable

    <DispId(0)> _
    Default ReadOnly Property Item(<[In]> ByVal Index As Integer) As <MarshalAs(UnmanagedType.Interface)> Inventor.Balloon

    ''' <summary>
    ''' DispId -4 is the standard COM new-enum member. The custom marshaler turns the returned COM
    ''' enumerator into an IEnumerator for For Each.
    ''' </summary>
    <DispId(-4)> _
    Shadows Function GetEnumerator() As <MarshalAs(UnmanagedType.CustomMarshaler, MarshalType:="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")> IEnumerator
End Interface
End Namespace
