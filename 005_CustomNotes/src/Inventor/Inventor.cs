/*
 * Declares .NET views of COM automation interfaces for a drawing host's documents and notes,
 * together with the integer enum used for horizontal note alignment. None of the interfaces has a
 * .NET implementation; each call goes through IDispatch to the live COM object, selected by the
 * DispId number on the member. The shown members link in one path: DrawingNotes exposes a
 * GeneralNotes collection, whose AddFitted returns a GeneralNote whose justification properties
 * take the alignment enums.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Collections;
using System.Reflection;

namespace Inventor
{
#pragma warning disable
/// <summary>
/// The members carry the exact integers passed across the COM boundary, so renumbering them would
/// send wrong codes.
/// </summary>
[Guid("782BCF4E-8684-4517-9BF9-543F72EA46D3")]
public enum HorizontalTextAlignmentEnum
{
    kAlignTextCenter = 19969,
    kAlignTextLeft = 19970,
    kAlignTextRight = 19971,
}

/// <summary>
/// ComImport with IDispatch means the runtime wraps an existing COM object, and foreach works
/// through the IEnumerable base.
/// </summary>
[ComImport]
[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
[Guid("3A4B5B27-8B78-4584-83B5-6A088C6B87FF")]
public interface DrawingNotes : IEnumerable
{
    /// <summary>
    /// In COM automation, DispId 0 is the default member, so this indexer maps to the collection's
    /// default item lookup.
    /// </summary>
    [DispId(0)]
    DrawingNote this[[In] int Index]
    {
        [DispId(0)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [return: MarshalAs(UnmanagedType.Interface)]
        get;
    }

    [DispId(117471745)]
    GeneralNotes GeneralNotes
    {
        [DispId(117471745)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [return: MarshalAs(UnmanagedType.Interface)]
        get;
    }
    LeaderNotes LeaderNotes { get; }
}

[ComImport]
[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
[Guid("5C204B1E-BE7E-489A-A842-7A800A7CE348")]
public interface GeneralNote
{
    /// <summary>
    /// The getter and setter share one DispId, because COM tells property get from put by the
    /// invoke kind rather than by id.
    /// </summary>
    [DispId(117472004)]
    HorizontalTextAlignmentEnum HorizontalJustification
    {
        [DispId(117472004)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        get;
        [DispId(117472004)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        set;
    }

    [DispId(117472005)]
    VerticalTextAlignmentEnum VerticalJustification
    {
        [DispId(117472005)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        get;
        [DispId(117472005)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        set;
    }
}

/// <summary>
/// DefaultMember names Type as the default member for .NET late binding, matching its DispId 0.
/// </summary>
[ComImport]
[DefaultMember("Type")]
[Guid("29F0D467-C114-11D2-B77F-0060B0F159EF")]
[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
public interface DrawingDocument
{
    [DispId(0)]
    ObjectTypeEnum Type
    {
        [DispId(0)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        get;
    }

    /// <summary>
    /// MarshalAs Interface wraps the returned COM pointer in a runtime-callable wrapper typed as
    /// Sheet.
    /// </summary>
    [DispId(117440770)]
    Sheet ActiveSheet
    {
        [DispId(117440770)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [return: MarshalAs(UnmanagedType.Interface)]
        get;
    }
    Sheets Sheets { get; }
    TitleBlockDefinitions TitleBlockDefinitions { get; }
    AttributeSets AttributeSets { get; }
    AttributeManager AttributeManager { get; }
    ReferenceKeyManager ReferenceKeyManager { get; }
    PropertySets PropertySets { get; }
    SelectSet SelectSet { get; }
    void Update();
    void Save();
    void Close(bool SkipSave = false);
}

[ComImport]
[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
[Guid("395CFC80-16C4-4289-A9F3-06E09E329D95")]
public interface GeneralNotes : IEnumerable
{
    [DispId(0)]
    GeneralNote this[[In] int Index]
    {
        [DispId(0)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [return: MarshalAs(UnmanagedType.Interface)]
        get;
    }

    /// <summary>
    /// PlacementPoint travels as an interface pointer, FormattedText as a BSTR, and TextStyle as a
    /// VARIANT. When TextStyle is omitted, C# passes Type.Missing for the optional object
    /// parameter, so it is sent as a missing argument.
    /// </summary>
    [DispId(117472258)]
    [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
    [return: MarshalAs(UnmanagedType.Interface)]
    GeneralNote AddFitted([In][MarshalAs(UnmanagedType.Interface)] Point2d PlacementPoint, [In][MarshalAs(UnmanagedType.BStr)] string FormattedText, [Optional][MarshalAs(UnmanagedType.Struct)][In] object TextStyle);
}

/// <summary>
/// Document repeats the DispId 0 Type property that DrawingDocument also declares.
/// </summary>
[ComImport]
[DefaultMember("Type")]
[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
[Guid("70109AA1-63C1-11D2-B78B-0060B0EC020B")]
public interface Document
{
    [DispId(0)]
    ObjectTypeEnum Type
    {
        [DispId(0)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        get;
    }
    AttributeSets AttributeSets { get; }
}
}
