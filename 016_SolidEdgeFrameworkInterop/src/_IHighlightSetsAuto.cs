/*
 * Binds the COM collection of highlight sets through its IUnknown vtable in declaration order,
 * exposing a count, indexed lookup, creation of a new HighlightSet and enumeration.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType(0x10), Guid("C2C04AC6-C764-11D2-BEC4-080036B4D502"), InterfaceType(1), DefaultMember("Item")]
    public interface _IHighlightSetsAuto
    {
        [DispId(1)]
        Application Application { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(2)]
        object Parent { [return: MarshalAs(UnmanagedType.IDispatch)] [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(3)]
        int Count { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// The custom marshaler wraps the COM enumerator as an IEnumerator, which lets foreach walk
        /// the collection; TypeLibFunc 0x41 flags the method restricted and hidden.
        /// </summary>
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")] 
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(0x41)]
        System.Collections.IEnumerator GetEnumerator();
        /// <summary>
        /// Index is sent as a VARIANT and the result comes back as a HighlightSet interface
        /// pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        HighlightSet Item([MarshalAs(UnmanagedType.Struct), In] object Index);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        HighlightSet Add();
    }
}
