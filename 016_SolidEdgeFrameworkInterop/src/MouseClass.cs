/*
 * Wraps a COM mouse object so managed code can use it. The class has no managed bodies: every
 * method and accessor is extern with runtime-supplied code, so each call is forwarded to the COM
 * object behind the wrapper. The ISEMouse and ISEMouseEx members are implemented explicitly, so
 * callers reach them only through a reference typed as that interface. The class declares no
 * fields. The read-only Last* values and the settable modes are all held by the COM object and
 * read or written one call at a time.
 */
namespace SolidEdge.Framework.Interop
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport with this Guid makes "new MouseClass()" ask COM to create the object registered
    /// under that class id, rather than run managed code. ClassInterface value 0 is
    /// ClassInterfaceType.None, so no class interface is generated and callers must go through the
    /// listed interfaces. ComSourceInterfaces takes interface names, each ended by a null
    /// character, with an extra null closing the list; here that gives two names. The runtime uses
    /// them to connect handlers on the two _Event interfaces to the object's outgoing calls.
    /// TypeLibType 2 is TypeLibTypeFlags.FCanCreate.
    /// </summary>
    [ComImport, ClassInterface((short) 0), ComSourceInterfaces("SolidEdge.Framework.Interop.DISEMouseEvents\0SolidEdge.Framework.Interop.ISEMouseEvents\0\0"), TypeLibType((short) 2), Guid("3B77DE44-6B3E-11D1-919E-08003601BE21")]
    public class MouseClass : DISEMouse, Mouse, DISEMouseEvents_Event, ISEMouse, ISEMouseEx, ISEMouseEvents_Event
    {
        /// <summary>
        /// These public virtual members carry DispIds so that dispatch-based calls are matched by
        /// id. By C# rules, they also satisfy any member of the implemented interfaces with the
        /// same signature that has no explicit implementation below. InternalCall with
        /// MethodCodeType.Runtime means the runtime supplies the body through its COM call path.
        /// </summary>
        [DispId(0x60010028), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void AddToLocateFilter([In] int lFilter);
        [DispId(0x60010027), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void ClearLocateFilter();
        /// <summary>
        /// All four values come back as out parameters filled by the COM call. Callers must pass
        /// variables but need not initialize them, and the flag arrives with the X, Y and Z doubles
        /// from a single call.
        /// </summary>
        [DispId(0x60020000), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void PointOnGraphic(out int PointOnGraphicFlag, out double PointOnGraphic_X, out double PointOnGraphic_Y, out double PointOnGraphic_Z);
        /// <summary>
        /// From here on, ISEMouse members are explicit implementations that are visible only on an
        /// ISEMouse-typed reference. Properties with both accessors can be set, and [param: In] on
        /// a setter marks the value as passed only into the COM object.
        /// </summary>
        extern int ISEMouse.ScaleMode { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In] set; }
        extern bool ISEMouse.EnabledMove { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In] set; }
        /// <summary>
        /// Window properties are marshaled as IDispatch and surface as object. Callers get a
        /// late-bound reference and must cast it to a typed interface or use dynamic to call into
        /// it.
        /// </summary>
        extern object ISEMouse.LastEventWindow { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.IDispatch)] get; }
        extern object ISEMouse.LastUpEventWindow { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.IDispatch)] get; }
        extern object ISEMouse.LastDownEventWindow { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.IDispatch)] get; }
        extern object ISEMouse.LastMoveEventWindow { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.IDispatch)] get; }
        /// <summary>
        /// Shift and button state come back as 16-bit shorts. The Last* getters form a grid of
        /// event kinds (any, up, down, move) by window, shift, button, X, Y and Z, and all of them
        /// are read-only.
        /// </summary>
        extern short ISEMouse.LastEventShift { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern short ISEMouse.LastUpEventShift { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern short ISEMouse.LastDownEventShift { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern short ISEMouse.LastMoveEventShift { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern short ISEMouse.LastEventButton { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern short ISEMouse.LastUpEventButton { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern short ISEMouse.LastDownEventButton { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern short ISEMouse.LastMoveEventButton { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Coordinates are doubles, with one X/Y/Z triple per event kind. Each getter is a separate
        /// COM call, so reading a full point costs three round trips.
        /// </summary>
        extern double ISEMouse.LastEventX { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern double ISEMouse.LastEventY { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern double ISEMouse.LastEventZ { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern double ISEMouse.LastUpEventX { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern double ISEMouse.LastUpEventY { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern double ISEMouse.LastUpEventZ { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern double ISEMouse.LastDownEventX { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern double ISEMouse.LastDownEventY { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern double ISEMouse.LastDownEventZ { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern double ISEMouse.LastMoveEventX { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern double ISEMouse.LastMoveEventY { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern double ISEMouse.LastMoveEventZ { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Unlike the Last* group, these mode and filter properties have setters that write state
        /// held by the COM object.
        /// </summary>
        extern int ISEMouse.WindowTypes { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In] set; }
        extern int ISEMouse.LastEventType { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern bool ISEMouse.EnabledDrag { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In] set; }
        extern int ISEMouse.LocateMode { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In] set; }
        extern int ISEMouse.DynamicsMode { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In] set; }
        extern int ISEMouse.PauseLocate { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        /// <summary>
        /// The ISEMouseEx block repeats every ISEMouse member name with its own explicit
        /// implementation, because each interface has its own slots. Changing one block does not
        /// touch the other, so an edit to a shared member must be mirrored in both.
        /// </summary>
        extern int ISEMouseEx.ScaleMode { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In] set; }
        extern bool ISEMouseEx.EnabledMove { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In] set; }
        extern object ISEMouseEx.LastEventWindow { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.IDispatch)] get; }
        extern object ISEMouseEx.LastUpEventWindow { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.IDispatch)] get; }
        extern object ISEMouseEx.LastDownEventWindow { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.IDispatch)] get; }
        extern object ISEMouseEx.LastMoveEventWindow { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.IDispatch)] get; }
        extern short ISEMouseEx.LastEventShift { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern short ISEMouseEx.LastUpEventShift { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern short ISEMouseEx.LastDownEventShift { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern short ISEMouseEx.LastMoveEventShift { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern short ISEMouseEx.LastEventButton { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern short ISEMouseEx.LastUpEventButton { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern short ISEMouseEx.LastDownEventButton { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern short ISEMouseEx.LastMoveEventButton { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern double ISEMouseEx.LastEventX { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern double ISEMouseEx.LastEventY { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern double ISEMouseEx.LastEventZ { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern double ISEMouseEx.LastUpEventX { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern double ISEMouseEx.LastUpEventY { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern double ISEMouseEx.LastUpEventZ { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern double ISEMouseEx.LastDownEventX { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern double ISEMouseEx.LastDownEventY { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern double ISEMouseEx.LastDownEventZ { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern double ISEMouseEx.LastMoveEventX { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern double ISEMouseEx.LastMoveEventY { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern double ISEMouseEx.LastMoveEventZ { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern int ISEMouseEx.WindowTypes { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In] set; }
        extern int ISEMouseEx.LastEventType { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        extern bool ISEMouseEx.EnabledDrag { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In] set; }
        extern int ISEMouseEx.LocateMode { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In] set; }
        extern int ISEMouseEx.DynamicsMode { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In] set; }
        extern int ISEMouseEx.PauseLocate { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        /// <summary>
        /// These are the explicit locate-filter methods for ISEMouse. Unlike the public versions
        /// above, they carry no DispId or PreserveSig.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        extern void ISEMouse.ClearLocateFilter();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        extern void ISEMouse.AddToLocateFilter([In] int lFilter);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        extern void ISEMouseEx.ClearLocateFilter();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        extern void ISEMouseEx.AddToLocateFilter([In] int lFilter);
        /// <summary>
        /// Of the two explicit blocks, only ISEMouseEx implements PointOnGraphic and, below,
        /// InterDocumentLocate.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        extern void ISEMouseEx.PointOnGraphic(out int PointOnGraphicFlag, out double PointOnGraphic_X, out double PointOnGraphic_Y, out double PointOnGraphic_Z);
        /// <summary>
        /// This property has no ISEMouse counterpart in this class, so it can be reached only
        /// through an ISEMouseEx reference.
        /// </summary>
        extern bool ISEMouseEx.InterDocumentLocate { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
    }
}
