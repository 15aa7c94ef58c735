/*
 * Declares a late-bound COM view of a single command-bar control, whose properties and methods the
 * runtime routes to the host's control object by dispatch identifier instead of through compiled
 * method bodies. A caller usually gets an instance from CommandBarControls.Add or
 * CommandBarControls.Item, then reads or sets its captions, state and help data, or calls its
 * methods. Parent leads back to the owning CommandBar. No state is held on the managed side, so
 * each property read or write is a separate call into the host.
 */
namespace SolidEdge.Framework.Interop
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport with this Guid binds the interface to the existing COM type, and InterfaceType 2
    /// (InterfaceIsIDispatch) makes every member an IDispatch call by DispId rather than a vtable
    /// slot, so member order here does not matter but each DispId must match the host's.
    /// </summary>
    [ComImport, Guid("59DE959F-9CA6-11D1-BA97-080036230602"), TypeLibType((short) 0x1000), InterfaceType((short) 2)]
    public interface CommandBarControl
    {
        /// <summary>
        /// Marshalled as IDispatch and typed as object, so the caller must cast or use late binding
        /// to reach the application's members.
        /// </summary>
        [DispId(0x10000001)]
        object Application { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x10000001)] [return: MarshalAs(UnmanagedType.IDispatch)] get; }
        /// <summary>
        /// The properties take DispIds 0x10000001 through 0x10000018 in sequence, and a property's
        /// getter and setter share one DispId; changing one makes the host run a different member
        /// or fail the call.
        /// </summary>
        [DispId(0x10000002)]
        bool BeginGroup { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x10000002)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] [DispId(0x10000002)] set; }
        /// <summary>
        /// Members with only a getter, such as BuiltIn, Height, Id, Index, Left, Top, Type, Width,
        /// Parent and Application, are read-only, so assigning them will not compile.
        /// </summary>
        [DispId(0x10000003)]
        bool BuiltIn { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x10000003)] get; }
        [DispId(0x10000004)]
        bool BuiltInFace { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x10000004)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] [DispId(0x10000004)] set; }
        /// <summary>
        /// Each string property is marshalled as a BSTR in both directions, so a managed string
        /// converts on every get and set.
        /// </summary>
        [DispId(0x10000005)]
        string Caption { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x10000005)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] [DispId(0x10000005)] [param: MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x10000006)]
        string DescriptionText { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x10000006)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] [DispId(0x10000006)] [param: MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x10000007)]
        bool Enabled { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x10000007)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] [DispId(0x10000007)] set; }
        /// <summary>
        /// FaceId and LoadFace both change the control's face image, one by integer id and one by a
        /// string argument.
        /// </summary>
        [DispId(0x10000008)]
        int FaceId { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x10000008)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] [DispId(0x10000008)] set; }
        [DispId(0x10000009)]
        int Height { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x10000009)] get; }
        [DispId(0x1000000a)]
        int HelpContextId { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x1000000a)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] [DispId(0x1000000a)] set; }
        [DispId(0x1000000b)]
        string HelpFile { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x1000000b)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] [DispId(0x1000000b)] [param: MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x1000000c)]
        int Id { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x1000000c)] get; }
        [DispId(0x1000000d)]
        int Index { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x1000000d)] get; }
        [DispId(0x1000000e)]
        int Left { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x1000000e)] get; }
        [DispId(0x1000000f)]
        string OnAction { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x1000000f)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] [DispId(0x1000000f)] [param: MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x10000010)]
        string ParameterText { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x10000010)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] [DispId(0x10000010)] [param: MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// Returned as a typed CommandBar interface rather than IDispatch, so members of the owning
        /// bar are reachable without a cast.
        /// </summary>
        [DispId(0x10000011)]
        CommandBar Parent { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x10000011)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x10000012)]
        string ShortcutText { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x10000012)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] [DispId(0x10000012)] [param: MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x10000013)]
        string Tag { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x10000013)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] [DispId(0x10000013)] [param: MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x10000014)]
        string TooltipText { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x10000014)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] [DispId(0x10000014)] [param: MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x10000015)]
        int Top { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x10000015)] get; }
        /// <summary>
        /// Yields the SeControlType enum, which the host fixes when the control is created, since
        /// there is no setter.
        /// </summary>
        [DispId(0x10000016)]
        SeControlType Type { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x10000016)] get; }
        [DispId(0x10000017)]
        bool Visible { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x10000017)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] [DispId(0x10000017)] set; }
        [DispId(0x10000018)]
        int Width { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x10000018)] get; }
        /// <summary>
        /// The methods continue the DispId sequence at 0x10000019 through 0x1000001c; Temporary is
        /// optional and marshalled as a VARIANT, so it can be omitted or given any boxed value.
        /// </summary>
        [DispId(0x10000019), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Delete([In, Optional, MarshalAs(UnmanagedType.Struct)] object Temporary);
        /// <summary>
        /// Execute and Help take no arguments and return nothing, so the only result a caller sees
        /// is the host's side effect or an exception from the failed dispatch call.
        /// </summary>
        [DispId(0x1000001a), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Execute();
        [DispId(0x1000001b), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Help();
        /// <summary>
        /// The single argument is passed as a BSTR, so no Optional flag applies and a value must
        /// always be given.
        /// </summary>
        [DispId(0x1000001c), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void LoadFace([MarshalAs(UnmanagedType.BStr)] string Face);
    }
}
