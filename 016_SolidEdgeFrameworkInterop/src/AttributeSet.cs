/*
 * Dispatch-only COM collection of the attributes in one named set. It can be counted, walked with
 * foreach, indexed, and grown or shrunk by attribute name. Add returns an Attribute interface,
 * through which that attribute's Value can then be read or set.
 */
namespace SolidEdge.Framework.Interop
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    [ComImport, Guid("89694167-9634-11D3-A3FE-0004AC969602"), TypeLibType((short) 4096), InterfaceType((short) 2), DefaultMember("Item")]
    public interface AttributeSet
    {
        [DispId(0x10000)]
        int Count { [DispId(0x10000), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// DispId -4 is the COM new-enum slot. The custom marshaler wraps the returned IEnumVARIANT
        /// as an IEnumerator so foreach works, and TypeLibFunc 0x41 marks the member hidden and
        /// restricted.
        /// </summary>
        [TypeLibFunc((short) 0x41), DispId(-4), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();
        /// <summary>
        /// DispId 0 makes Item the default member, matching DefaultMember on the interface. Index
        /// crosses as a VARIANT, so which kinds of index are accepted is decided by the COM object.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Attribute Item([In, MarshalAs(UnmanagedType.Struct)] object Index);
        [DispId(0x10003), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Attribute Add([In, MarshalAs(UnmanagedType.BStr)] string Name, [In] AttributeTypeConstants Type);
        /// <summary>
        /// Removal takes a name only, unlike Item, which takes any VARIANT index.
        /// </summary>
        [DispId(0x10004), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Remove([In, MarshalAs(UnmanagedType.BStr)] string Name);
        [DispId(0x10002)]
        string SetName { [DispId(0x10002), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)]
            get; }
    }
}
