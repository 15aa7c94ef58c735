/*
 * Dispatch-only COM interface over one command bar. It reports whether the bar is built in, along
 * with its index, name and type. Callers can change its enabled state, visibility, position and
 * size, and can reach its controls and its parent Environment. Controls returns the child
 * collection, FindControl searches for a single control by optional criteria, and Delete, Reset
 * and ShowPopup act on the bar itself.
 */
namespace SolidEdge.Framework.Interop
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    /// <summary>
    /// TypeLibType 0x1080 combines the dispatchable flag 0x1000 with the non-extensible flag 0x80.
    /// InterfaceType 2 routes every call through IDispatch by DispId.
    /// </summary>
    [ComImport, TypeLibType((short) 0x1080), Guid("1D3DA502-9BFF-11D1-BA96-080036230602"), InterfaceType((short) 2)]
    public interface CommandBar
    {
        /// <summary>
        /// Application is typed as a bare IDispatch object, unlike Parent, which is marshalled as
        /// the Environment interface. Reaching the application's members therefore needs a cast or
        /// late binding.
        /// </summary>
        [DispId(1)]
        object Application { [DispId(1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IDispatch)]
            get; }

        [DispId(2)]
        bool BuiltIn { [DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }

        [DispId(3)]
        CommandBarControls Controls { [DispId(3), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]
            get; }

        [DispId(4)]
        bool Enabled { [DispId(4), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; [DispId(4), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(5)]
        int Height { [DispId(5), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; [DispId(5), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// Index, BuiltIn, Name and Type have getters only, so this interface offers no way to
        /// assign them.
        /// </summary>
        [DispId(6)]
        int Index { [DispId(6), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }

        [DispId(7)]
        int Left { [DispId(7), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(7)] [param: In] set; }

        [DispId(8)]
        string Name { [DispId(8), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)]
            get; }

        /// <summary>
        /// Name is read-only while NameLocal has a setter, so NameLocal is the only writable name
        /// on this interface.
        /// </summary>
        [DispId(9)]
        string NameLocal { [DispId(9), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)]
            get; [DispId(9), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)]
            set; }

        [DispId(10)]
        Environment Parent { [DispId(10), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]
            get; }

        /// <summary>
        /// Position takes a SeBarPosition value. Left, Top, Height and Width are separate int
        /// properties, each with its own setter.
        /// </summary>
        [DispId(11)]
        SeBarPosition Position { [DispId(11), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(11)] [param: In] set; }

        [DispId(12)]
        int Top { [DispId(12), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(12)] [param: In] set; }

        [DispId(13)]
        SeBarType Type { [DispId(13), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }

        [DispId(14)]
        bool Visible { [DispId(14), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; [DispId(14), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(15)]
        int Width { [DispId(15), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; [DispId(15), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(0x10), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Delete();
        /// <summary>
        /// All five criteria are optional VARIANTs, and any omitted argument is passed as
        /// Type.Missing. A call can therefore filter on Id alone or on Tag alone, and Recursive is
        /// just one more optional value sent to the COM object.
        /// </summary>
        [DispId(0x11), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandBarControl FindControl([Optional, In, MarshalAs(UnmanagedType.Struct)] object Type, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Id, [Optional, In, MarshalAs(UnmanagedType.Struct)] object Tag, [Optional, MarshalAs(UnmanagedType.Struct), In] object Visible, [In, MarshalAs(UnmanagedType.Struct), Optional] object Recursive);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x12)]
        void Reset();
        /// <summary>
        /// x and y are optional VARIANTs, and leaving either out sends Type.Missing for that
        /// coordinate.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x13)]
        void ShowPopup([MarshalAs(UnmanagedType.Struct), In, Optional] object x, [In, Optional, MarshalAs(UnmanagedType.Struct)] object y);
    }
}
