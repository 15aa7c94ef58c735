/*
 * Declares the dispatch-only COM event interfaces that managed code implements to receive events
 * from the application, its windows, commands, command-bar buttons and documents. Each interface
 * is a ComImport stub with no method bodies. An incoming IDispatch call is routed to the member
 * whose DispId matches, so the Guids and DispIds must stay exactly as written. The handler
 * delegates in the other files repeat these signatures one event at a time.
 */
namespace SolidEdge.Framework.Interop
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;

    /// <summary>
    /// InterfaceType 2 is InterfaceIsIDispatch, so members are reached only through
    /// IDispatch::Invoke by DispId and never by vtable slot. TypeLibType 4224 is FDispatchable
    /// (4096) plus FNonExtensible (128).
    /// </summary>
    [ComImport, Guid("5E23ED5B-64E5-11D1-BA6B-080036230602"), TypeLibType(4224), InterfaceType((short) 2)]
    public interface DISEApplicationEvents
    {
        /// <summary>
        /// InternalCall with PreserveSig marks a body-less member that the runtime binds to COM,
        /// with the signature used exactly as declared. The IDispatch marshaling delivers the
        /// document as a late-bound object.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(1)]
        void AfterActiveDocumentChange([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(2)]
        void AfterCommandRun(int theCommandID);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(3)]
        void AfterDocumentOpen([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument);
        /// <summary>
        /// hDC arrives as a 32-bit integer handle. ModelToDC and Rect are arrays passed by
        /// reference and marked In, so they carry the sender's data into the handler.
        /// </summary>
        [DispId(4), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AfterDocumentPrint([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument, [In] int hDC, [In] ref double[] ModelToDC, [In] ref int[] Rect);
        [DispId(5), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AfterDocumentSave([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(6)]
        void AfterEnvironmentActivate([In, MarshalAs(UnmanagedType.IDispatch)] object theEnvironment);
        [DispId(7), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AfterNewDocumentOpen([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument);
        [DispId(8), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AfterNewWindow([In, MarshalAs(UnmanagedType.IDispatch)] object theWindow);
        [DispId(9), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AfterWindowActivate([In, MarshalAs(UnmanagedType.IDispatch)] object theWindow);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(10)]
        void BeforeCommandRun(int theCommandID);
        [DispId(11), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void BeforeDocumentClose([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument);
        [DispId(12), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void BeforeDocumentPrint([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument, [In] int hDC, [In] ref double[] ModelToDC, [In] ref int[] Rect);
        /// <summary>
        /// DispId 16 sits out of numeric order between 12 and 13. Calls are matched by DispId, not
        /// by position, so renumbering a member changes which method an event reaches.
        /// </summary>
        [DispId(16), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void BeforeDocumentSave([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(13)]
        void BeforeEnvironmentDeactivate([In, MarshalAs(UnmanagedType.IDispatch)] object theEnvironment);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(14)]
        void BeforeWindowDeactivate([In, MarshalAs(UnmanagedType.IDispatch)] object theWindow);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15)]
        void BeforeQuit();
    }

    [ComImport, Guid("25045F7D-965C-11D1-BA90-080036230602"), InterfaceType((short) 2), TypeLibType(4224)]
    public interface DISEApplicationWindowEvents
    {
        /// <summary>
        /// The window handle, the message and both message parameters arrive as 32-bit ints, and
        /// the method returns nothing, so a handler cannot report a result.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(1)]
        void WindowProc([In] int hWnd, [In] int nMsg, [In] int wParam, [In] int lParam);
    }

    [ComImport, InterfaceType((short) 2), TypeLibType(4224), Guid("CA3F01D2-CDCA-11D1-91C2-08003601BE21")]
    public interface DISECommand
    {
        /// <summary>
        /// This DispId is much larger than the small sequential ones elsewhere. It must equal the
        /// value the object publishes for Start, or Invoke will not reach this member.
        /// </summary>
        [DispId(1610678280), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Start();
    }

    [ComImport, Guid("1D3DA506-9BFF-11D1-BA96-080036230602"), InterfaceType((short) 2), TypeLibType(4224)]
    public interface DISECommandBarButtonEvents
    {
        [DispId(1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Click();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(2)]
        void Help([In] int hFrameWnd, [In] int uHelpCommand);
        [DispId(3), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void UpdateUI();
    }

    /// <summary>
    /// TypeLibType here is 4096, which is FDispatchable alone without FNonExtensible, unlike the
    /// neighbouring interfaces.
    /// </summary>
    [ComImport, TypeLibType(4096), Guid("3B77DE41-6B3E-11D1-919E-08003601BE21"), InterfaceType((short) 2)]
    public interface DISECommandEvents
    {
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(1)]
        void Activate();
        [DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Deactivate();
        /// <summary>
        /// pbMore is passed by reference, so the handler's assignment is written back to the
        /// caller. lCount is input only.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(4)]
        void Idle(int lCount, ref bool pbMore);
        /// <summary>
        /// KeyCode is passed by reference, so a handler can replace the key code the caller sees.
        /// Shift is read-only.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(5)]
        void KeyDown(ref short KeyCode, short Shift);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(6)]
        void KeyPress(ref short KeyAscii);
        [DispId(7), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void KeyUp(ref short KeyCode, short Shift);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(3)]
        void Terminate();
    }

    [ComImport, Guid("3B77DE45-6B3E-11D1-919E-08003601BE21"), TypeLibType(4224), InterfaceType((short) 2)]
    public interface DISECommandWindowEvents
    {
        /// <summary>
        /// Document and view both arrive as IDispatch objects. lResult is an out parameter, so
        /// every implementation must assign it before returning, which hands a message result back
        /// to the sender.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(1)]
        void WindowProc([In, MarshalAs(UnmanagedType.IDispatch)] object pUnkDoc, [In, MarshalAs(UnmanagedType.IDispatch)] object pUnkView, [In] int nMsg, [In] int wParam, [In] int lParam, out int lResult);
    }

    [ComImport, InterfaceType((short) 2), TypeLibType(4224), Guid("0EA0D1F2-A199-11D1-AECC-08003616CE02")]
    public interface DISEDocumentEvents
    {
        [DispId(1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void BeforeClose();
        [DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void BeforeSave();
        [DispId(3), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AfterSave();
        /// <summary>
        /// The selection set arrives as an IDispatch object. The other three members take no
        /// arguments.
        /// </summary>
        [DispId(4), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SelectSetChanged([MarshalAs(UnmanagedType.IDispatch)] object SelectSet);
    }
}
