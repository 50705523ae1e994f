' Exposes a drawing view's type, its parent sheet and its placement as four read-only Double
' properties, Top, Left, Height and Width. A Balloon reaches this interface through ParentView.
Imports System.Reflection
Imports System.Runtime.InteropServices

Namespace Inventor
<ComImport> _
<InterfaceType(ComInterfaceType.InterfaceIsIDispatch)> _
<DefaultMember("Type")> _
<Guid("206B59B1-22A6-11D4-B7A8-0060B0F159EF")> _
<TypeIdentifier> _
Public Interface DrawingView
    <DispId(0)> _
    ReadOnly Property Type As Inventor.ObjectTypeEnum
    ''' <summary>
    ''' Returns the Sheet that holds this view, the same interface type that
    ''' DrawingDocument.ActiveSheet returns.
    ''' </summary>
    <DispId(2130706434)> _
    ReadOnly Property Parent As <MarshalAs(UnmanagedType.Interface)> Inventor.Sheet
    <DispId(117441542)> _
    ReadOnly Property Top() As Double
    <DispId(117441543)> _
    ReadOnly Property Left() As Double
    <DispId(117441544)> _
    ReadOnly Property Height() As Double
    <DispId(117441545)> _
    ReadOnly Property Width() As Double
End Interface
End Namespace
