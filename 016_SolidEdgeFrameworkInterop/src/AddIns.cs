/*
 * Lists the host's add-ins through a COM collection. Count and Item give indexed access,
 * GetEnumerator lets foreach walk the list, and Update is a bare call with no arguments or result.
 */
namespace SolidEdge.Framework.Interop
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("A50D497A-288A-11D2-B586-080036E8B802"), TypeLibType((short) 0x1080), 
     DefaultMember("Item"), InterfaceType((short) 2)]
    public interface AddIns
    {
        [DispId(2)]
        object Application { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(2)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        get; }

        [DispId(3)]
        int Count { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(3)]
        get; }

        /// <summary>
        /// DispId -4 is the standard COM new-enum id. The custom marshaler wraps the host's
        /// IEnumVARIANT in a managed IEnumerator, so foreach works over the collection.
        /// </summary>
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [TypeLibFunc((short) 0x41), DispId(-4), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        IEnumerator GetEnumerator();
        /// <summary>
        /// Index travels as a VARIANT, and the result is a typed AddIn interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AddIn Item([In, MarshalAs(UnmanagedType.Struct)] object Index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(4)]
        void Update();
    }
}
