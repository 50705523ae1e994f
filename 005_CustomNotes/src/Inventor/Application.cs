/*
 * Declares Inventor's application object as a COM dispatch interface, which Form1 obtains through
 * GetObject and uses for its transaction manager, geometry factory and active document. Because
 * the interface is IDispatch-only, each member call is routed by the DispId on its accessor, so
 * every ID must match the one the COM object publishes. The GUID is the interface ID used when the
 * runtime queries the object.
 */
namespace Inventor
{


    /// <summary>
    /// _Application
    /// </summary>
    [global::System.Runtime.InteropServices.GuidAttribute("70109AA0-63C1-11D2-B78B-0060B0EC020B")]
    [global::System.Runtime.InteropServices.ComImport()]
    [global::System.Runtime.InteropServices.InterfaceTypeAttribute(global::System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    [global::System.Reflection.DefaultMemberAttribute("Type")]
    public partial interface Application
    {
        /// <summary>
        /// Type (get)
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0)]
        global::Inventor.ObjectTypeEnum Type
        {
            // Type is the default member with DispId 0, so a late-bound access to the object
            // without a member name reads this property.
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0)]
            get;
        }

        /// <summary>
        /// TransactionManager  
        ///  (get)
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(50331944)]
        global::Inventor.TransactionManager TransactionManager
        {
            // The result is marshalled as an interface pointer; Form1 calls StartTransaction on it
            // so that creating the note becomes one undoable step.
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            [global::System.Runtime.InteropServices.DispIdAttribute(50331944)]
            get;
        }

        /// <summary>
        /// TransientGeometry  
        ///  (get)
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(50331959)]
        global::Inventor.TransientGeometry TransientGeometry
        {
            // Form1 uses this only to create the 2D point at which the note is placed.
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            [global::System.Runtime.InteropServices.DispIdAttribute(50331959)]
            get;
        }

        /// <summary>
        /// ActiveDocument  
        ///  (get)
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(50331905)]
        global::Inventor._Document ActiveDocument
        {
            // Typed as _Document; Form1's cast to DrawingDocument makes the runtime query the same
            // COM object for that interface, and the cast throws when the active document does not
            // expose it.
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            [global::System.Runtime.InteropServices.DispIdAttribute(50331905)]
            get;
        }


        /// <summary>
        /// These members carry no dispatch or marshalling attributes, and Form1 uses none of them.
        /// </summary>
        global::Inventor.Documents Documents { get; }
        global::Inventor.FileManager FileManager { get; }
        global::Inventor.TransientObjects TransientObjects { get; }
        global::Inventor.DocumentTypeEnum ActiveDocumentType { get; }
        bool ScreenUpdating { get; set; }
        global::Inventor.UserInterfaceManager UserInterfaceManager { get; }
        global::Inventor.CommandManager CommandManager { get; }
        bool Visible { get; set; }
    }
}
