' Offers a sheet's drawing dimensions by integer index through DispId 0, the COM default member,
' so Item(i) and dims(i) make the same dispatch call.
Imports System.Runtime.InteropServices

Namespace Inventor
<ComImport> _
<Guid("FD30DCC9-A6E8-44B1-85B0-D7D8AE1580E5")> _
<InterfaceType(ComInterfaceType.InterfaceIsIDispatch)> _
<TypeIdentifier> _
Public Interface DrawingDimensions
    Inherits IEnumerable

    <DispId(0)> _
    Default ReadOnly Property Item(<[In]> ByVal Index As Integer) As <MarshalAs(UnmanagedType.Interface)> Inventor.DrawingDimension

    ''' <summary>
    ''' DispId -4 is the COM new-enum member. The marshaler wraps the returned COM enumerator as an
    ''' IEnumerator, which Shadows puts in place of the inherited one.
    ''' </summary>
    <DispId(-4)> _
    Shadows Function GetEnumerator() As <MarshalAs(UnmanagedType.CustomMarshaler, MarshalType:="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")> IEnumerator
End Interface
End Namespace
