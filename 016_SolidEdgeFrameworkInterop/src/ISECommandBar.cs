/*
 * Managed view of a COM command bar. It exposes read-only facts such as the application, the
 * controls, the owning Environment, the index, the name and the bar type. It also exposes settable
 * layout and state: position, size, visibility, enabled and localized name. Its methods delete or
 * reset the bar, search its controls and show it as a popup. Strings cross the boundary as BSTRs,
 * and object results come back as interface pointers.
 */
namespace SolidEdge.Framework.Interop
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Because it is IUnknown-based, callers reach members by vtable slot in declaration order; the
    /// DispId values number the members but do not change that order.
    /// </summary>
    [ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeLibType(TypeLibTypeFlags.FOleAutomation), Guid("5A1831F2-9DA4-11D1-BA98-080036230602")]
    public interface ISECommandBar
    {
        /// <summary>
        /// The application comes back as an untyped IDispatch object rather than as a typed
        /// interface.
        /// </summary>
        [DispId(1)]
        object Application { [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.IDispatch)] get; }
        [DispId(2)]
        bool BuiltIn { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(3)]
        CommandBarControls Controls { [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(4)]
        bool Enabled { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)][param: In] set; }
        [DispId(5)]
        int Height { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)][param: In] set; }
        [DispId(6)]
        int Index { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(7)]
        int Left { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)][param: In] set; }
        /// <summary>
        /// Name has only a getter, while NameLocal below can also be set.
        /// </summary>
        [DispId(8)]
        string Name { [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(9)]
        string NameLocal { [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)][param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(10)]
        Environment Parent { [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(11)]
        SeBarPosition Position { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)][param: In] set; }
        [DispId(12)]
        int Top { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)][param: In] set; }
        [DispId(13)]
        SeBarType Type { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(14)]
        bool Visible { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)][param: In] set; }
        [DispId(15)]
        int Width { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)][param: In] set; }
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Delete();
        /// <summary>
        /// Every argument is optional and marshaled as a VARIANT; C# callers may leave any of them
        /// out, and each omitted one is passed as Type.Missing.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]
        CommandBarControl FindControl([In, Optional, MarshalAs(UnmanagedType.Struct)] object Type, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Id, [Optional, MarshalAs(UnmanagedType.Struct), In] object Tag, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Visible, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Recursive);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Reset();
        /// <summary>
        /// Both coordinates are optional VARIANTs, so either one may be left out.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ShowPopup([Optional, MarshalAs(UnmanagedType.Struct), In] object x, [Optional, MarshalAs(UnmanagedType.Struct), In] object y);
    }
}
