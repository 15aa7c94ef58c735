/*
 * Dispatch-only COM interface that runs a lookup of attributes by name and exposes the owning
 * Application and a parent object.
 */
namespace SolidEdge.Framework.Interop
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    [ComImport, Guid("FF48E641-4249-11D2-9949-080036947803"), TypeLibType((short) 4096), InterfaceType((short) 2)]
    public interface AttributeQuery
    {
        /// <summary>
        /// Both arguments are optional VARIANTs. When a C# caller omits one, the compiler passes
        /// Type.Missing, so the set name or the attribute name can be left unspecified.
        /// </summary>
        [DispId(1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        QueryObjects QueryByName([In, Optional, MarshalAs(UnmanagedType.Struct)] object AttributeSetName, [In, Optional, MarshalAs(UnmanagedType.Struct)] object AttributeName);

        [DispId(2)]
        Application Application { [DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]
            get; }

        /// <summary>
        /// Parent comes back as a plain IDispatch object, so callers must cast it or late-bind it
        /// to reach its members.
        /// </summary>
        [DispId(3)]
        object Parent { [DispId(3), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IDispatch)]
            get; }
    }
}
