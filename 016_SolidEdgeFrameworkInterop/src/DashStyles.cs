/*
 * Declares the late-bound COM view of a collection of dash styles. It supports counting, lookup by
 * index through Item, enumeration, and Add and Remove keyed by a name string. Items come back
 * typed as DashStyle, while Parent and Application come back as bare IDispatch objects that
 * callers must cast themselves. Calls are routed through IDispatch by the DispId on each member,
 * so the Guid, DispIds and marshalling attributes must match the server's type library exactly.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    using System.Reflection;
    using System;
    using System.Collections;

    [TypeLibType(4096)]
    [Guid("DB38638D-C898-42BC-8B0D-338E01B26FB3")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [DefaultMemberAttribute("Item")]
    [ComImportAttribute()]
    public interface DashStyles
    {

        [DispId(3)]
        int Count
        {
            [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [DispId(3)]
            get;
        }

        [DispId(4)]
        object Parent
        {
            [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [DispId(4)]
            [return: MarshalAs(UnmanagedType.IDispatch)]
            get;
        }

        [DispId(10)]
        object Application
        {
            [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [DispId(10)]
            [return: MarshalAs(UnmanagedType.IDispatch)]
            get;
        }

        /// <summary>
        /// DispId 0 makes Item the default member on the COM side. Index is marshalled as a
        /// VARIANT, so the server receives whatever type the caller boxes, such as an int or a
        /// string.
        /// </summary>
        [DispId(0)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DashStyle Item([In()][MarshalAs(UnmanagedType.Struct)] object Index);

        /// <summary>
        /// DispId -4 is the standard new-enumerator slot. The custom marshaler wraps the returned
        /// IEnumVARIANT as an IEnumerator, which is what lets foreach walk the collection.
        /// </summary>
        [System.Runtime.InteropServices.TypeLibFuncAttribute(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)]
        [DispId(-4)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        System.Collections.IEnumerator GetEnumerator();

        /// <summary>
        /// Name crosses as a BSTR, and the created style is returned already typed as DashStyle.
        /// </summary>
        [DispId(100)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DashStyle Add([In()][MarshalAs(UnmanagedType.BStr)] string Name);

        /// <summary>
        /// Remove is keyed by the same name string that Add takes, not by a VARIANT index.
        /// </summary>
        [DispId(101)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Remove([In()][MarshalAs(UnmanagedType.BStr)] string Name);
    }
}
