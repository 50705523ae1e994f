' Declares the general document interface. Its only member, Type, is the default member, so the
' object's default value is its ObjectTypeEnum.
Imports System.Reflection
Imports System.Runtime.InteropServices

Namespace Inventor
<ComImport> _
<InterfaceType(ComInterfaceType.InterfaceIsIDispatch)> _
<Guid("70109AA1-63C1-11D2-B78B-0060B0EC020B")> _
<DefaultMember("Type")> _
<TypeIdentifier> _
Public Interface Document
    <DispId(0)> _
    ReadOnly Property Type As Inventor.ObjectTypeEnum
End Interface
End Namespace
