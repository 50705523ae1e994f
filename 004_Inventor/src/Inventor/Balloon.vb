' Declares a balloon as a late-bound COM interface. Every call is dispatched through IDispatch by
' its DispId, so each DispId must match the one the server expects.
Imports System.Runtime.InteropServices

Namespace Inventor
<ComImport> _
<Guid("A5F6343C-7FE9-431E-BF12-A7308A57CE91")> _
<InterfaceType(ComInterfaceType.InterfaceIsIDispatch)> _
<TypeIdentifier> _
Public Interface Balloon
    <DispId(117463041)> _
    ReadOnly Property BalloonValueSets As <MarshalAs(UnmanagedType.Interface)> Inventor.BalloonValueSets
    <DispId(117463045)> _
    ReadOnly Property ParentView As <MarshalAs(UnmanagedType.Interface)> Inventor.DrawingView
    <DispId(117463046)> _
    Property Position As <MarshalAs(UnmanagedType.Interface)> Inventor.Point2d
End Interface
End Namespace
