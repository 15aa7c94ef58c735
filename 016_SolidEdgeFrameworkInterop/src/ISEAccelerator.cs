/*
 * Declares managed views of COM interfaces for keyboard accelerator collections and the add-in
 * collection, two callback interfaces, and delegates that copy single callback signatures. Each
 * interface is IUnknown-based, so the runtime calls members by vtable slot in declaration order,
 * not by name; DispId values matter only for late-bound IDispatch access. The collection
 * interfaces share one pattern: Count, an IDispatch back-reference, Item taking a VARIANT index,
 * and a hidden GetEnumerator that lets foreach walk the native enumerator.
 */
namespace SolidEdge.Framework.Interop
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Keep the members in this order: inserting or moving a declaration shifts every later vtable
    /// slot, and calls then land on the wrong native method. DefaultMember("Item") makes Item the
    /// default member for late-bound callers.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FOleAutomation), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), DefaultMember("Item"), Guid("DD1A3CC8-AE28-4D33-B9F9-58E2EA159F5D")]
    public interface ISEAccelerator
    {
        [DispId(5)]
        int Count { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(4)]
        object Parent { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IDispatch)] get; }
        /// <summary>
        /// Index is marshaled as a VARIANT, so a boxed int arrives as VT_I4 and a string as
        /// VT_BSTR, and the COM object decides how to look each one up.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        KeyBinding Item([In, MarshalAs(UnmanagedType.Struct)] object Index);
        /// <summary>
        /// TypeLibFunc 0x41 combines FRestricted (0x1) and FHidden (0x40). The custom marshaler
        /// wraps the returned IEnumVARIANT as an IEnumerator, which is what lets foreach work over
        /// this interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc((short) 0x41)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();
        [DispId(15)]
        AcceleratorTypeConstants Type { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Reset();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Remove([In] int KeyCode);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        KeyBinding Add([In] int CommandID, [In] int KeyCode);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        KeyBinding KeyBinding([In] int KeyCode);
        [MethodImpl(MethodImplOptions.InternalCall)]
        int BuildKeyCode([In] int KeyModifier, [In] int Key);
    }

    /// <summary>
    /// Same vtable-order rule and the same DispIds 5 and 4 as ISEAccelerator, but Item returns
    /// Accelerator instead of KeyBinding.
    /// </summary>
    [DefaultMember("Item"), ComImport, TypeLibType(TypeLibTypeFlags.FOleAutomation), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("3BBFD6AC-92C9-4028-A704-5ED42DA265F6")]
    public interface ISEAccelerators
    {
        [DispId(5)]
        int Count { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(4)]
        object Parent { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IDispatch)] get; }
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Accelerator Item([In, MarshalAs(UnmanagedType.Struct)] object Index);
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [TypeLibFunc((short) 0x41), MethodImpl(MethodImplOptions.InternalCall)]
        IEnumerator GetEnumerator();
    }

    [ComImport, Guid("0F539244-4816-11D2-B5AC-080036E8B802"), TypeLibType(TypeLibTypeFlags.FOleAutomation), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface ISEAddInEvents
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnCommand([In] int CommandID);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnCommandHelp([In] int hFrameWnd, [In] int HelpCommandID, [In] int CommandID);
        /// <summary>
        /// CommandFlags and BitmapID are ref, so values the implementer writes are copied back to
        /// the caller. MenuItemText is out and marshaled as a BSTR, so C# requires every
        /// implementation to assign it before returning, even if only to null.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnCommandUpdateUI([In] int CommandID, [In, Out] ref int CommandFlags, [MarshalAs(UnmanagedType.BStr)] out string MenuItemText, [In, Out] ref int BitmapID);
    }

    /// <summary>
    /// ComVisible(false) keeps these delegates out of any exported type library. Each one mirrors
    /// the parameter list of one callback method exactly, so a handler can be forwarded the same
    /// arguments.
    /// </summary>
    [ComVisible(false)]
    public delegate void ISEAddInEvents_OnCommandEventHandler([In] int CommandID);

    [ComVisible(false)]
    public delegate void ISEAddInEvents_OnCommandHelpEventHandler([In] int hFrameWnd, [In] int HelpCommandID, [In] int CommandID);

    /// <summary>
    /// Keeps the ref and out modifiers of OnCommandUpdateUI, so a handler can write the flags, text
    /// and bitmap values that flow back to the caller.
    /// </summary>
    [ComVisible(false)]
    public delegate void ISEAddInEvents_OnCommandUpdateUIEventHandler([In] int CommandID, [In, Out] ref int CommandFlags, [MarshalAs(UnmanagedType.BStr)] out string MenuItemText, [In, Out] ref int BitmapID);

    /// <summary>
    /// Uses DispId 2 for Application and 3 for Count instead of 4 and 5, and declares GetEnumerator
    /// before Item. Its vtable layout therefore differs from the accelerator interfaces even where
    /// the member names match.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FOleAutomation), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("A50D497C-288A-11D2-B586-080036E8B802"), DefaultMember("Item")]
    public interface ISEAddIns
    {
        [DispId(2)]
        object Application { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IDispatch)] get; }
        [DispId(3)]
        int Count { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc((short) 0x41)]
        IEnumerator GetEnumerator();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AddIn Item([MarshalAs(UnmanagedType.Struct), In] object Index);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Update();
    }

    /// <summary>
    /// Every method returns void and receives host objects as IDispatch, so handlers see them as
    /// plain object and must cast them or use late binding to reach their members.
    /// </summary>
    [ComImport, Guid("90223887-09CD-11D1-BA07-080036230602"), TypeLibType(TypeLibTypeFlags.FOleAutomation), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface ISEApplicationEvents
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AfterActiveDocumentChange([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AfterCommandRun(int theCommandID);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AfterDocumentOpen([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument);
        /// <summary>
        /// ModelToDC and Rect are declared [In] ref, so at the native level each is a pointer, and
        /// [In] marks the data as flowing only toward the handler.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AfterDocumentPrint([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument, [In] int hDC, [In] ref double ModelToDC, [In] ref int Rect);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AfterDocumentSave([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AfterEnvironmentActivate([In, MarshalAs(UnmanagedType.IDispatch)] object theEnvironment);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AfterNewDocumentOpen([MarshalAs(UnmanagedType.IDispatch), In] object theDocument);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AfterNewWindow([In, MarshalAs(UnmanagedType.IDispatch)] object theWindow);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AfterWindowActivate([In, MarshalAs(UnmanagedType.IDispatch)] object theWindow);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void BeforeCommandRun(int theCommandID);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void BeforeDocumentClose([MarshalAs(UnmanagedType.IDispatch), In] object theDocument);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void BeforeDocumentPrint([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument, [In] int hDC, [In] ref double ModelToDC, [In] ref int Rect);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void BeforeEnvironmentDeactivate([In, MarshalAs(UnmanagedType.IDispatch)] object theEnvironment);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void BeforeWindowDeactivate([In, MarshalAs(UnmanagedType.IDispatch)] object theWindow);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void BeforeQuit();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void BeforeDocumentSave([MarshalAs(UnmanagedType.IDispatch), In] object theDocument);
    }

    /// <summary>
    /// Copies the AfterActiveDocumentChange signature, including the IDispatch marshaling of
    /// theDocument.
    /// </summary>
    [ComVisible(false)]
    public delegate void ISEApplicationEvents_AfterActiveDocumentChangeEventHandler([MarshalAs(UnmanagedType.IDispatch), In] object theDocument);

    [ComVisible(false)]
    public delegate void ISEApplicationEvents_AfterCommandRunEventHandler(int theCommandID);
}
