' Exposes a drawing document's type, selection set and active sheet through IDispatch. Type serves
' as the default member.
Imports System.Reflection
Imports System.Runtime.InteropServices

Namespace Inventor
<ComImport> _
<Guid("29F0D467-C114-11D2-B77F-0060B0F159EF")> _
<DefaultMember("Type")> _
<InterfaceType(ComInterfaceType.InterfaceIsIDispatch)> _
<TypeIdentifier> _
Public Interface DrawingDocument
    <DispId(0)> _
    ReadOnly Property Type As Inventor.ObjectTypeEnum
    <DispId(50332218)> _
    ReadOnly Property SelectSet As <MarshalAs(UnmanagedType.Interface)> Inventor.SelectSet
    ''' <summary>
    ''' Returns the same Sheet interface type that DrawingView.Parent yields.
    ''' </summary>
    <DispId(117440770)> _
    ReadOnly Property ActiveSheet As <MarshalAs(UnmanagedType.Interface)> Inventor.Sheet
End Interface
End Namespace
