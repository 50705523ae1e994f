' Declares the small set of Inventor COM interfaces that the configurator calls, so it can drive
' both a running Inventor session and the invisible Apprentice Server. Application gives the
' Documents collection, whose Open loads the copied part and drawing so they can be edited and
' saved. ApprenticeServerComponent opens the template drawing, whose ReferencedFiles gives its
' part, and whose FileSaveAs copies both under new names. All calls go through IDispatch using
' each member's DispId, so a member here may be renamed, but its DispId must stay equal to the one
' the server dispatches on.
Namespace Inventor
''' <summary>
''' The Guid names the COM interface, and with TypeIdentifierAttribute the runtime treats this
''' declaration as the same type as any other declaration carrying that Guid. DefaultMember makes
''' Type the member used when the object is read without a member name.
''' </summary>
<System.Runtime.InteropServices.ComImportAttribute(),  _
 System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch),  _
 System.Reflection.DefaultMemberAttribute("Type"),  _
 System.Runtime.InteropServices.Guid("70109AA0-63C1-11D2-B78B-0060B0EC020B"),  _
 System.Runtime.InteropServices.TypeIdentifierAttribute()>  _
Public Interface Application
    ''' <summary>
    ''' The object type is returned as a constant from the ObjectTypeEnum.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(0)> _
    ReadOnly Property Type() As ObjectTypeEnum

    ''' <summary>
    ''' This is the collection through which the configurator opens each configuration's part and
    ''' drawing; it is read-only, so callers can use it but not replace it.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(50331907)> _
    ReadOnly Property Documents() As Documents

    ''' <summary>
    ''' Writable so a caller can show a session it started with CreateObject, while a session found
    ''' with GetObject is left as it was.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(50331916)> _
    Property Visible() As Boolean

End Interface

'---------------------------------------------------------------------------------------------
'ApprenticeServer Interface
'---------------------------------------------------------------------------------------------
<System.Runtime.InteropServices.ComImportAttribute(), _
System.Runtime.InteropServices.InterfaceTypeAttribute _
(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch), _
System.Runtime.InteropServices.Guid("C343ED82-A129-11D3-B799-0060B0F159EF"), _
System.Runtime.InteropServices.TypeIdentifierAttribute()> _
Public Interface ApprenticeServerComponent
  
    ''' <summary>
    ''' Open a document
    ''' </summary>
    <System.Runtime.InteropServices.DispId(50341122)> _
    Function Open(<System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> _
        ByVal FullDocumentName As String) As ApprenticeServerDocument

    ''' <summary>
    ''' Ask the ApprenticeServer to gain access to the FileSaveAs object.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(50341126)> _
    ReadOnly Property FileSaveAs() As FileSaveAs

End Interface

  
 '---------------------------------------------------------------------------------------------
 'ApprenticeServerDocument Interface
 '---------------------------------------------------------------------------------------------
 <System.Runtime.InteropServices.ComImportAttribute(), _
 System.Runtime.InteropServices.InterfaceTypeAttribute (System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch), _
 System.Reflection.DefaultMemberAttribute("Type"), _
 System.Runtime.InteropServices.Guid("C343ED83-A129-11D3-B799-0060B0F159EF"), _
 System.Runtime.InteropServices.TypeIdentifierAttribute()> _
Public Interface ApprenticeServerDocument
   
    ''' <summary>
    ''' The object type is returned as
    ''' a constant from the ObjectTypeEnum.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(0)> _
    ReadOnly Property Type() As ObjectTypeEnum

    ''' <summary>
    ''' Close the document
    ''' </summary>
    <System.Runtime.InteropServices.DispId(50340766)> _
    Sub Close()

    ''' <summary>
    ''' returns the referenced files
    ''' </summary>
    <System.Runtime.InteropServices.DispId(50340745)> _
    ReadOnly Property ReferencedFiles() As ApprenticeServerDocuments
     
End Interface

 '---------------------------------------------------------------------------------------------
 'ApprenticeServerDocuments Interface
 '---------------------------------------------------------------------------------------------
 <System.Runtime.InteropServices.ComImportAttribute(), _
  System.Runtime.InteropServices.Guid("59D3FA3A-ACE0-11D3-B79A-0060B0F159EF"), _
  System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch), _
  System.Runtime.InteropServices.TypeIdentifierAttribute()> _
 Public Interface ApprenticeServerDocuments
        Inherits System.Collections.IEnumerable
   
    ''' <summary>
    ''' Index into collection by integer.
    ''' Note: Collections are 1 based
    ''' </summary>
    <System.Runtime.InteropServices.DispId(0)> _
       Default ReadOnly Property Item (<System.Runtime.InteropServices.In()> ByVal Index As Integer) As ApprenticeServerDocument

End Interface


''' <summary>
''' Only Type is declared, which is enough to tell which kind of document an object is before
''' treating it as a part or drawing.
''' </summary>
<System.Runtime.InteropServices.ComImportAttribute(), _
System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch), _
System.Runtime.InteropServices.GuidAttribute("70109AA1-63C1-11D2-B78B-0060B0EC020B"), _
System.Reflection.DefaultMemberAttribute("Type"), _
System.Runtime.InteropServices.TypeIdentifierAttribute()> _
Public Interface Document

    ''' <summary>
    ''' The object type is returned as
    ''' a constant from the ObjectTypeEnum.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(0)> _
    ReadOnly Property Type() As  ObjectTypeEnum

End Interface

''' <summary>
''' Item and Open both return _Document, which callers convert with CType to PartDocument or
''' DrawingDocument; converting to the wrong kind throws InvalidCastException.
''' </summary>
<System.Runtime.InteropServices.ComImportAttribute(),  _
 System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch),  _
 System.Runtime.InteropServices.GuidAttribute("70109AA2-63C1-11D2-B78B-0060B0EC020B"),  _
 System.Runtime.InteropServices.TypeIdentifierAttribute()>  _
Public Interface Documents
        Inherits System.Collections.IEnumerable
   
    ''' <summary>
    ''' Index into collection. Indices are 1-based.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(0)> _
        Default ReadOnly Property Item(<System.Runtime.InteropServices.In()> ByVal Index As Integer) As _Document

        ''' <summary>
        ''' FullDocumentName is marshalled as a BSTR and OpenVisible is True when omitted. The
        ''' configurator passes a full path built from ResultsPath and the configuration name, so
        ''' ResultsPath Out and configuration A give Out/A/A.ipt.
        ''' </summary>
        <System.Runtime.InteropServices.DispId(50332418)> _
        Function Open(<System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> ByVal FullDocumentName As String, <System.Runtime.InteropServices.In()> Optional ByVal OpenVisible As Boolean = True) As _Document
   
End Interface
End Namespace
