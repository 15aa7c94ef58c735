/*
 * Gives COM access to the application's set of environments. It provides Count, lookup of one
 * Environment through Item by a VARIANT index, and enumeration with foreach. Environment.Parent
 * points back to this collection, and both Application and Parent here return the application
 * object. Every member is dispatched through IDispatch by its DispId.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    using System.Reflection;
    using System;
    using System.Collections;

    [TypeLibType(4096)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [Guid("A6713AE0-2BDA-11CE-8E45-08003601BBD5")]
    [ComImportAttribute()]
    [DefaultMemberAttribute("Item")]
    public interface Environments
    {

        [DispId(1)]
        Application Application
        {
            [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [DispId(1)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Count uses DispId 2 here but DispId 3 in DashStyles and Documents. DispIds are defined
        /// per interface, so values cannot be copied between them.
        /// </summary>
        [DispId(2)]
        int Count
        {
            [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [DispId(2)]
            get;
        }

        [DispId(3)]
        Application Parent
        {
            [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [DispId(3)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// DispId 0 marks Item as the default member. The VARIANT index is passed through
        /// unchanged, and the result is already typed as Environment.
        /// </summary>
        [DispId(0)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Environment Item([In()][MarshalAs(UnmanagedType.Struct)] object Index);

        /// <summary>
        /// This is the DispId -4 enumerator. The custom marshaler wraps the server's IEnumVARIANT
        /// so that foreach can iterate the environments.
        /// </summary>
        [System.Runtime.InteropServices.TypeLibFuncAttribute(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)]
        [DispId(-4)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        System.Collections.IEnumerator GetEnumerator();
    }
}
