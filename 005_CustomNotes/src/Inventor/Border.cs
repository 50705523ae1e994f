/*
 * Declares two COM dispatch interfaces that Form1 walks to find where a note goes. A sheet's
 * border gives its RangeBox, and that box's MinPoint and MaxPoint give the left X and the top Y.
 * Both interfaces are IDispatch-only, so each accessor is reached through its DispId, and every
 * returned object arrives as a COM interface pointer.
 */
namespace Inventor
{


    /// <summary>
    /// _Border
    /// </summary>
    [global::System.Runtime.InteropServices.GuidAttribute("A907AEAF-A78F-11D5-8DF8-0010B541CAA8")]
    [global::System.Runtime.InteropServices.ComImport()]
    [global::System.Runtime.InteropServices.InterfaceTypeAttribute(global::System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    public partial interface Border
    {
        /// <summary>
        /// RangeBox  
        ///  (get)
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(117446661)]
        global::Inventor.Box2d RangeBox
        {
            // Each read returns a Box2d interface; Form1 reads RangeBox twice, once for the X of
            // MinPoint and once for the Y of MaxPoint.
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            [global::System.Runtime.InteropServices.DispIdAttribute(117446661)]
            get;
        }
    }

    /// <summary>
    /// _Box2d
    /// </summary>
    [global::System.Runtime.InteropServices.GuidAttribute("5DF86063-6B16-11D3-B794-0060B0F159EF")]
    [global::System.Runtime.InteropServices.ComImport()]
    [global::System.Runtime.InteropServices.InterfaceTypeAttribute(global::System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    public partial interface Box2d
    {
        /// <summary>
        /// MinPoint  
        ///  (get)
        ///  (set)
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(67115443)]
        global::Inventor.Point2d MinPoint
        {
            // Form1 treats the X of this point as the border's left edge and adds 0.5, so a
            // MinPoint of (1, 1) places the note at X 1.5.
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            [global::System.Runtime.InteropServices.DispIdAttribute(67115443)]
            get;
            // The setter takes a Point2d passed in only, as an interface pointer; this program
            // reads the corners but never moves them.
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(67115443)]
            [param: global::System.Runtime.InteropServices.In]
            [param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }

        /// <summary>
        /// MaxPoint  
        ///  (get)
        ///  (set)
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(67115444)]
        global::Inventor.Point2d MaxPoint
        {
            // Form1 treats the Y of this point as the top edge and subtracts 0.5, so a MaxPoint of
            // (40, 28) places the note at Y 27.5.
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            [global::System.Runtime.InteropServices.DispIdAttribute(67115444)]
            get;
            // Like the MinPoint setter, this marshals the new corner in as an interface and shares
            // the getter's DispId, so both accessors address the same property.
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(67115444)]
            [param: global::System.Runtime.InteropServices.In]
            [param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
    }
}
