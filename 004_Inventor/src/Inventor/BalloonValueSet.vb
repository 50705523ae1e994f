' Exposes one balloon value as a read-write string, marshaled to and from a COM BSTR.
Imports System.Runtime.InteropServices

Namespace Inventor
<ComImport> _
<InterfaceType(ComInterfaceType.InterfaceIsIDispatch)> _
<Guid("380ED49C-ADD8-47EC-B99E-10D00CE618D7")> _
<TypeIdentifier> _
Public Interface BalloonValueSet
    <DispId(117463811)> _
    Property Value As <MarshalAs(UnmanagedType.BStr)> String
End Interface
End Namespace
