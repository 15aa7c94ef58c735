/*
 * Describes one environment of the COM application through IDispatch: its name, sub-type name,
 * index, editable caption, and its command bars and accelerators. Parent returns the Environments
 * collection that holds it, and Application returns the application object, so callers can walk
 * back up from any environment. Unlike the collection interfaces, it declares no default member,
 * Item or enumerator. Each property is fetched through its own DispId.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    using System;

    [Guid("024091D0-2BDB-11CE-8E45-08003601BBD5")]
    [TypeLibType(4096)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComImportAttribute()]
    public interface Environment
    {

        [DispId(1)]
        Application Application
        {
            [DispId(1)]
            [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// The getter and setter both use DispId 2, which makes them one COM property. Caption is
        /// the only writable member of this interface, and the new text is sent in as a BSTR.
        /// </summary>
        [DispId(2)]
        string Caption
        {
            [DispId(2)]
            [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;

            [DispId(2)]
            [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(3)]
        int Index
        {
            [DispId(3)]
            [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// The DispIds in this interface skip from 3 to 5 and from 6 to 8. Each value must equal
        /// the server's number, not a running count.
        /// </summary>
        [DispId(5)]
        string Name
        {
            [DispId(5)]
            [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// Returns the typed collection that owns this environment, the same interface whose Item
        /// returns Environment.
        /// </summary>
        [DispId(6)]
        Environments Parent
        {
            [DispId(6)]
            [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// CommandBars and Accelerators are marshalled as typed interfaces rather than bare
        /// IDispatch, so callers need no cast.
        /// </summary>
        [DispId(8)]
        CommandBars CommandBars
        {
            [DispId(8)]
            [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(9)]
        Accelerators Accelerators
        {
            [DispId(9)]
            [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(10)]
        string SubTypeName
        {
            [DispId(10)]
            [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
    }
}
