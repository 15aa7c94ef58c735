/*
 * Describes one named attribute as a dispatch-only COM interface. It has a read-only name, a
 * read-write value carried as a VARIANT, and a read-only type tag drawn from
 * AttributeTypeConstants.
 */
namespace SolidEdge.Framework.Interop
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    [ComImport, Guid("89694168-9634-11D3-A3FE-0004AC969602"), TypeLibType((short) 4096), InterfaceType((short) 2)]
    public interface Attribute
    {
        [DispId(1)]
        string Name { [DispId(1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        /// UnmanagedType.Struct marshals the value as a VARIANT, so the setter accepts any boxed
        /// primitive, string or COM object on the .NET side.
        /// </summary>
        [DispId(2)]
        object Value { [DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Struct)]
            get; [DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Struct)]
            set; }

        [DispId(3)]
        AttributeTypeConstants Type { [DispId(3), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }
    }
}
