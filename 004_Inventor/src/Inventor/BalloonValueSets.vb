' Indexes a balloon's value sets by integer through DispId 0, the COM default member, so both
' Item(i) and sets(i) make the same dispatch call.
Imports System.Runtime.InteropServices

Namespace Inventor
<ComImport> _
<InterfaceType(ComInterfaceType.InterfaceIsIDispatch)> _
<Guid("B3721DAB-0BAD-4296-8C1E-6608FC0F6049")> _
<TypeIdentifier> _
Public Interface BalloonValueSets
    Inherits IEnumerable

    <DispId(0)> _
    Default ReadOnly Property Item(<[In]> ByVal Index As Integer) As <MarshalAs(UnmanagedType.Interface)> Inventor.BalloonValueSet
End Interface
End Namespace
