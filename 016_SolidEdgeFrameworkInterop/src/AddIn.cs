/*
 * Describes a single add-in as the COM host exposes it. It covers the owning application, an
 * events source, identity strings and read-write switches such as Connect and Visible. It also has
 * calls that register commands and command bar buttons. No member has managed code; each one is
 * forwarded to the host by its DispId, and strings cross as BSTRs.
 */
namespace SolidEdge.Framework.Interop
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("A50D497D-288A-11D2-B586-080036E8B802"), TypeLibType((short) 0x1080), 
     InterfaceType((short) 2)]
    public interface AddIn
    {
        [DispId(1)]
        object Application { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(1)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        get; }

        /// <summary>
        /// This is returned as a raw IUnknown rather than as IDispatch, so the caller gets an
        /// untyped object and must cast it to an interface the object supports.
        /// </summary>
        [DispId(268632066)]
        object AddInEvents { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(268632066)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        get; }

        /// <summary>
        /// Both identifying strings are passed as BSTRs. The new button comes back as a typed
        /// interface rather than as a late-bound object.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(11)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandBarButton AddCommandBarButton([In, MarshalAs(UnmanagedType.BStr)] string EnvironmentCatID, [In, MarshalAs(UnmanagedType.BStr)] string CommandBarName, [In] int CommandID);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(10)]
        int AddCommand([In, MarshalAs(UnmanagedType.BStr)] string EnvironmentCatID, [In, MarshalAs(UnmanagedType.BStr)] string CommandName, [In] int CommandID);
        /// <summary>
        /// NumberOfCommands is sent separately from the arrays' lengths. CommandNames is marshaled
        /// in one direction only. CommandIDs is marshaled both ways, so values written by the host
        /// replace the caller's array.
        /// </summary>
        [DispId(9), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetAddInInfo([In] int InstanceHandle, [In, MarshalAs(UnmanagedType.BStr)] string EnvironmentCatID, [In, MarshalAs(UnmanagedType.BStr)] string CategoryName, [In] int IDColorBitmapMedium, [In] int IDColorBitmapLarge, [In] int IDMonochromeBitmapMedium, [In] int IDMonochromeBitmapLarge, [In] int NumberOfCommands, [In] ref string[] CommandNames, [In, Out] ref int[] CommandIDs);

        /// <summary>
        /// The getter and setter share DispId 2, so the host tells them apart by the kind of call
        /// (property get or put) and not by the id.
        /// </summary>
        [DispId(2)]
        bool Connect { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(2)]
        get; [param: In]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(2)]
        set; }

        [DispId(3)]
        string Description { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(3)]
        [return: MarshalAs(UnmanagedType.BStr)]
        get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(3)] [param: In, MarshalAs(UnmanagedType.BStr)]
        set; }

        /// <summary>
        /// This is read-only: GUID and ProgID have no setter.
        /// </summary>
        [DispId(4)]
        string GUID { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(4)]
        [return: MarshalAs(UnmanagedType.BStr)]
        get; }

        [DispId(5)]
        int GuiVersion { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(5)]
        get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(5)] [param: In]
        set; }

        /// <summary>
        /// The value crosses as an IDispatch pointer in both directions.
        /// </summary>
        [DispId(6)]
        object Object { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(6)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(6)] 
        [param: MarshalAs(UnmanagedType.IDispatch), In]
        set; }

        [DispId(7)]
        string ProgID { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(7)]
        [return: MarshalAs(UnmanagedType.BStr)]
        get; }

        [DispId(8)]
        bool Visible { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(8)]
        get; [param: In]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(8)]
        set; }
    }
}
