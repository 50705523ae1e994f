' Declares the command manager's dispatch interface, with Type exposed as both the COM and the
' .NET default member.
Imports System.Reflection
Imports System.Runtime.InteropServices

Namespace Inventor
<ComImport> _
<Guid("9C88D3A9-C3EB-11D3-B79E-0060B0F159EF")> _
<InterfaceType(ComInterfaceType.InterfaceIsIDispatch)> _
<DefaultMember("Type")> _
<TypeIdentifier> _
Public Interface CommandManager
    <DispId(0)> _
    ReadOnly Property Type As Inventor.ObjectTypeEnum

    ''' <summary>
    ''' Pick takes a selection filter and BSTR prompt text and returns the result as a bare
    ''' IDispatch Object, so callers must cast it.
    ''' </summary>
    <DispId(50344741)> _
    Function Pick(<[In]> ByVal Filter As Inventor.SelectionFilterEnum, <[In], MarshalAs(UnmanagedType.BStr)> ByVal PromptText As String) As <MarshalAs(UnmanagedType.IDispatch)> Object
End Interface
End Namespace
