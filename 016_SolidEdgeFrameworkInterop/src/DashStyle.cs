/*
 * Declares COM interop types through which .NET code reaches a host application's dash styles,
 * mouse locating and several event streams, with no managed logic of its own. Each interface is
 * ComImport and dispatch-only, so every member call goes through IDispatch and is matched by its
 * DispId, not by slot order or name. DashStyle and DISEMouse are called by managed code, while the
 * interfaces ending in Events describe calls the host makes into a sink that implements them. Each
 * event method has a ComVisible(false) delegate with the same parameter list, so handlers can be
 * written as ordinary .NET delegates.
 */
namespace SolidEdge.Framework.Interop
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// InterfaceType 2 makes this a pure dispinterface, so the DispId on each member is the binding
    /// key: changing a DispId breaks the call at runtime, not at compile time.
    /// </summary>
    [ComImport, TypeLibType((short) 0x1000), Guid("7BB29E6A-123B-4F55-BED8-3B553B82869C"), InterfaceType((short) 2)]
    public interface DashStyle
    {
        /// <summary>
        /// Returns two values through out parameters, an element count and the array itself, and
        /// nothing here ties the count to the array's length, so callers can check both.
        /// </summary>
        [DispId(0x6b), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void GetDashGap(out int pnCount, out double[] dDashGap);
        /// <summary>
        /// The count goes beside the array and the array is passed by reference; keeping nCount
        /// equal to dDashGap.Length is the caller's job, since the declaration does not check it.
        /// </summary>
        [DispId(0x6a), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetDashGap([In] int nCount, [In] ref double[] dDashGap);

        /// <summary>
        /// A read-only count alongside GetDashGap, which lets a caller learn the size without
        /// fetching the array.
        /// </summary>
        [DispId(0x69)]
        int DashGapCount { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x69)] get; }

        /// <summary>
        /// IndexerName makes C# callers write style["name"], while other .NET languages see a
        /// property called IsAttributeSetPresent taking the name as a BSTR argument.
        /// </summary>
        [IndexerName("IsAttributeSetPresent"), DispId(0xfffc)]
        bool this[[In, MarshalAs(UnmanagedType.BStr)] string Name] { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xfffc)] get; }

        /// <summary>
        /// A read-write boolean; the getter and setter share DispId 0x6c, so the host tells them
        /// apart by the kind of dispatch call, not by the id.
        /// </summary>
        [DispId(0x6c)]
        bool Center { [DispId(0x6c), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; [DispId(0x6c), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// Typed only as object marshalled from IDispatch, so callers either bind late or cast to a
        /// type the host's object supports.
        /// </summary>
        [DispId(0xfff9)]
        object AttributeSets { [DispId(0xfff9), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IDispatch)] get; }

        /// <summary>
        /// A plain int with no enum type attached, so any integer compiles and checking the value
        /// is left to the host.
        /// </summary>
        [DispId(0x68)]
        int Units { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x68)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x68)] [param: In] set; }

        /// <summary>
        /// Both accessors marshal the string as a BSTR, so a .NET null or string crosses as a COM
        /// BSTR in both directions.
        /// </summary>
        [DispId(0x65)]
        string Name { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x65)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x65)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// A double passed in both directions with no range set here; any limits are the host's
        /// own.
        /// </summary>
        [DispId(0x6d)]
        double PercentStartEndDash { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x6d)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x6d)] [param: In] set; }
    }

    /// <summary>
    /// Source interface: the host calls these methods on a sink object. TypeLibType 0x1080 adds the
    /// non-extensible flag to the dispatchable one used by DashStyle.
    /// </summary>
    [TypeLibType((short) 0x1080), Guid("ECC667A2-A4AA-11D1-AECC-08003616CE02"), InterfaceType((short) 2), ComImport]
    public interface DISEFileUIEvents
    {
        /// <summary>
        /// Both strings are out, so a C# implementation must assign Filename and AppendToTitle on
        /// every path before returning, or it will not compile.
        /// </summary>
        [DispId(1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void OnFileOpenUI([MarshalAs(UnmanagedType.BStr)] out string Filename, [MarshalAs(UnmanagedType.BStr)] out string AppendToTitle);
        [DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void OnFileSaveAsUI([MarshalAs(UnmanagedType.BStr)] out string Filename, [MarshalAs(UnmanagedType.BStr)] out string AppendToTitle);
        [DispId(3), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void OnFileNewUI([MarshalAs(UnmanagedType.BStr)] out string Filename, [MarshalAs(UnmanagedType.BStr)] out string AppendToTitle);
        /// <summary>
        /// Unlike the other methods, Width, Height and ImageQuality are in/out refs: the handler
        /// receives the current values and may overwrite them, and whatever it leaves is marshalled
        /// back.
        /// </summary>
        [DispId(4), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void OnFileSaveAsImageUI([MarshalAs(UnmanagedType.BStr)] out string Filename, [MarshalAs(UnmanagedType.BStr)] out string AppendToTitle, [In, Out] ref int Width, [In, Out] ref int Height, [In, Out] ref SeImageQualityType ImageQuality);
        [DispId(5), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void OnPlacePartUI([MarshalAs(UnmanagedType.BStr)] out string Filename, [MarshalAs(UnmanagedType.BStr)] out string AppendToTitle);
        /// <summary>
        /// The only method with a third out string, Template, which the handler must also assign.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(6)]
        void OnCreateInPlacePartUI([MarshalAs(UnmanagedType.BStr)] out string Filename, [MarshalAs(UnmanagedType.BStr)] out string AppendToTitle, [MarshalAs(UnmanagedType.BStr)] out string Template);
    }

    /// <summary>
    /// Each delegate from here repeats one event method's parameters in the same order and with the
    /// same marshalling, so a handler matching the delegate also matches the COM call.
    /// </summary>
    [ComVisible(false)]
    public delegate void DISEFileUIEvents_OnCreateInPlacePartUIEventHandler([MarshalAs(UnmanagedType.BStr)] out string Filename, [MarshalAs(UnmanagedType.BStr)] out string AppendToTitle, [MarshalAs(UnmanagedType.BStr)] out string Template);

    [ComVisible(false)]
    public delegate void DISEFileUIEvents_OnFileNewUIEventHandler([MarshalAs(UnmanagedType.BStr)] out string Filename, [MarshalAs(UnmanagedType.BStr)] out string AppendToTitle);

    [ComVisible(false)]
    public delegate void DISEFileUIEvents_OnFileOpenUIEventHandler([MarshalAs(UnmanagedType.BStr)] out string Filename, [MarshalAs(UnmanagedType.BStr)] out string AppendToTitle);

    /// <summary>
    /// Keeps the ref Width, Height and ImageQuality of OnFileSaveAsImageUI, so a handler bound
    /// through this delegate can still change them.
    /// </summary>
    [ComVisible(false)]
    public delegate void DISEFileUIEvents_OnFileSaveAsImageUIEventHandler([MarshalAs(UnmanagedType.BStr)] out string Filename, [MarshalAs(UnmanagedType.BStr)] out string AppendToTitle, [In, Out] ref int Width, [In, Out] ref int Height, [In, Out] ref SeImageQualityType ImageQuality);

    [ComVisible(false)]
    public delegate void DISEFileUIEvents_OnFileSaveAsUIEventHandler([MarshalAs(UnmanagedType.BStr)] out string Filename, [MarshalAs(UnmanagedType.BStr)] out string AppendToTitle);

    [ComVisible(false)]
    public delegate void DISEFileUIEvents_OnPlacePartUIEventHandler([MarshalAs(UnmanagedType.BStr)] out string Filename, [MarshalAs(UnmanagedType.BStr)] out string AppendToTitle);

    /// <summary>
    /// Called by managed code, unlike the event interfaces; the locate-filter methods change state
    /// that the host keeps between calls.
    /// </summary>
    [InterfaceType((short) 2), ComImport, Guid("CA3F01D1-CDCA-11D1-91C2-08003601BE21"), TypeLibType((short) 0x1080)]
    public interface DISEMouse
    {
        /// <summary>
        /// Paired with AddToLocateFilter: clearing first and then adding filters one by one builds
        /// the set, while adding alone extends whatever is already there.
        /// </summary>
        [DispId(0x60010027), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ClearLocateFilter();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x60010028)]
        void AddToLocateFilter([In] int lFilter);
        /// <summary>
        /// Returns a flag and X, Y, Z through four out parameters rather than a value, so the
        /// coordinates are best read together with the flag.
        /// </summary>
        [DispId(0x60020000), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void PointOnGraphic(out int PointOnGraphicFlag, out double PointOnGraphic_X, out double PointOnGraphic_Y, out double PointOnGraphic_Z);
    }

    /// <summary>
    /// Every mouse event carries the button and shift state as shorts, the point as three doubles,
    /// the window and the located graphic as IDispatch objects, and a key point type as an int.
    /// </summary>
    [InterfaceType((short) 2), TypeLibType((short) 0x1080), ComImport, Guid("3B77DE43-6B3E-11D1-919E-08003601BE21")]
    public interface DISEMouseEvents
    {
        /// <summary>
        /// pWindowDispatch and pGraphicDispatch arrive as late-bound objects; a handler that needs
        /// typed access must cast or call through IDispatch.
        /// </summary>
        [DispId(1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MouseDown([In] short sButton, [In] short sShift, [In] double dX, [In] double dY, [In] double dZ, [In, MarshalAs(UnmanagedType.IDispatch)] object pWindowDispatch, [In] int lKeyPointType, [In, MarshalAs(UnmanagedType.IDispatch)] object pGraphicDispatch);
        [DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MouseUp([In] short sButton, [In] short sShift, [In] double dX, [In] double dY, [In] double dZ, [In, MarshalAs(UnmanagedType.IDispatch)] object pWindowDispatch, [In] int lKeyPointType, [In, MarshalAs(UnmanagedType.IDispatch)] object pGraphicDispatch);
        [DispId(3), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MouseMove([In] short sButton, [In] short sShift, [In] double dX, [In] double dY, [In] double dZ, [In, MarshalAs(UnmanagedType.IDispatch)] object pWindowDispatch, [In] int lKeyPointType, [In, MarshalAs(UnmanagedType.IDispatch)] object pGraphicDispatch);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(4)]
        void MouseClick([In] short sButton, [In] short sShift, [In] double dX, [In] double dY, [In] double dZ, [In, MarshalAs(UnmanagedType.IDispatch)] object pWindowDispatch, [In] int lKeyPointType, [In, MarshalAs(UnmanagedType.IDispatch)] object pGraphicDispatch);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(5)]
        void MouseDblClick([In] short sButton, [In] short sShift, [In] double dX, [In] double dY, [In] double dZ, [In, MarshalAs(UnmanagedType.IDispatch)] object pWindowDispatch, [In] int lKeyPointType, [In, MarshalAs(UnmanagedType.IDispatch)] object pGraphicDispatch);
        /// <summary>
        /// MouseDrag alone has a DragState short between pWindowDispatch and lKeyPointType, so its
        /// parameter order differs from the other five events and a shared handler cannot serve it.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(6)]
        void MouseDrag([In] short sButton, [In] short sShift, [In] double dX, [In] double dY, [In] double dZ, [In, MarshalAs(UnmanagedType.IDispatch)] object pWindowDispatch, [In] short DragState, [In] int lKeyPointType, [In, MarshalAs(UnmanagedType.IDispatch)] object pGraphicDispatch);
    }

    /// <summary>
    /// The ComVisible(false) delegates stay managed-only and are left out of any exported type
    /// library.
    /// </summary>
    [ComVisible(false)]
    public delegate void DISEMouseEvents_MouseClickEventHandler([In] short sButton, [In] short sShift, [In] double dX, [In] double dY, [In] double dZ, [In, MarshalAs(UnmanagedType.IDispatch)] object pWindowDispatch, [In] int lKeyPointType, [In, MarshalAs(UnmanagedType.IDispatch)] object pGraphicDispatch);

    [ComVisible(false)]
    public delegate void DISEMouseEvents_MouseDblClickEventHandler([In] short sButton, [In] short sShift, [In] double dX, [In] double dY, [In] double dZ, [In, MarshalAs(UnmanagedType.IDispatch)] object pWindowDispatch, [In] int lKeyPointType, [In, MarshalAs(UnmanagedType.IDispatch)] object pGraphicDispatch);

    [ComVisible(false)]
    public delegate void DISEMouseEvents_MouseDownEventHandler([In] short sButton, [In] short sShift, [In] double dX, [In] double dY, [In] double dZ, [In, MarshalAs(UnmanagedType.IDispatch)] object pWindowDispatch, [In] int lKeyPointType, [In, MarshalAs(UnmanagedType.IDispatch)] object pGraphicDispatch);

    /// <summary>
    /// Keeps MouseDrag's extra DragState in the same position as the interface method, so the two
    /// signatures stay matched.
    /// </summary>
    [ComVisible(false)]
    public delegate void DISEMouseEvents_MouseDragEventHandler([In] short sButton, [In] short sShift, [In] double dX, [In] double dY, [In] double dZ, [In, MarshalAs(UnmanagedType.IDispatch)] object pWindowDispatch, [In] short DragState, [In] int lKeyPointType, [In, MarshalAs(UnmanagedType.IDispatch)] object pGraphicDispatch);

    [ComVisible(false)]
    public delegate void DISEMouseEvents_MouseMoveEventHandler([In] short sButton, [In] short sShift, [In] double dX, [In] double dY, [In] double dZ, [In, MarshalAs(UnmanagedType.IDispatch)] object pWindowDispatch, [In] int lKeyPointType, [In, MarshalAs(UnmanagedType.IDispatch)] object pGraphicDispatch);

    [ComVisible(false)]
    public delegate void DISEMouseEvents_MouseUpEventHandler([In] short sButton, [In] short sShift, [In] double dX, [In] double dY, [In] double dZ, [In, MarshalAs(UnmanagedType.IDispatch)] object pWindowDispatch, [In] int lKeyPointType, [In, MarshalAs(UnmanagedType.IDispatch)] object pGraphicDispatch);

    /// <summary>
    /// Three notifications with no arguments, so a handler learns only which event fired and must
    /// query the view itself for details.
    /// </summary>
    [TypeLibType((short) 0x1080), InterfaceType((short) 2), Guid("5BDAAD32-966B-11D1-AECB-08003616CE02"), ComImport]
    public interface DISEViewEvents
    {
        [DispId(1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Changed();
        [DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Destroyed();
        [DispId(3), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void StyleChanged();
    }

    /// <summary>
    /// Matches Changed; like the other two view delegates it takes and returns nothing.
    /// </summary>
    [ComVisible(false)]
    public delegate void DISEViewEvents_ChangedEventHandler();

    [ComVisible(false)]
    public delegate void DISEViewEvents_DestroyedEventHandler();

    [ComVisible(false)]
    public delegate void DISEViewEvents_StyleChangedEventHandler();

    /// <summary>
    /// Display events; the hDC variants pass the device context handle as a 32-bit int together
    /// with arrays passed by reference.
    /// </summary>
    [ComImport, TypeLibType((short) 0x1080), InterfaceType((short) 2), Guid("791849E2-A4AA-11D1-AECC-08003616CE02")]
    public interface DISEhDCDisplayEvents
    {
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(1)]
        void BeginDisplay();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(2)]
        void EndDisplay();
        /// <summary>
        /// ModelToDC and Rect arrive as arrays by reference with no lengths given, so a handler can
        /// check their lengths before indexing.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(3)]
        void BeginhDCMainDisplay([In] int hDC, [In] ref double[] ModelToDC, [In] ref int[] Rect);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(4)]
        void EndhDCMainDisplay([In] int hDC, [In] ref double[] ModelToDC, [In] ref int[] Rect);
    }

    /// <summary>
    /// Matches BeginDisplay, which, like EndDisplay, carries no arguments.
    /// </summary>
    [ComVisible(false)]
    public delegate void DISEhDCDisplayEvents_BeginDisplayEventHandler();

    /// <summary>
    /// Keeps the hDC int and the two ref arrays in the same order as BeginhDCMainDisplay.
    /// </summary>
    [ComVisible(false)]
    public delegate void DISEhDCDisplayEvents_BeginhDCMainDisplayEventHandler([In] int hDC, [In] ref double[] ModelToDC, [In] ref int[] Rect);

    [ComVisible(false)]
    public delegate void DISEhDCDisplayEvents_EndDisplayEventHandler();

    /// <summary>
    /// Has the same signature as the Begin variant, so one method can handle both hDC events if it
    /// needs nothing that tells them apart.
    /// </summary>
    [ComVisible(false)]
    public delegate void DISEhDCDisplayEvents_EndhDCMainDisplayEventHandler([In] int hDC, [In] ref double[] ModelToDC, [In] ref int[] Rect);
}
