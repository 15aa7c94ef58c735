/*
 * Declares a late-bound COM view of a collection of face styles. The runtime builds a proxy from
 * the attributes below and sends every call through IDispatch by its DispId rather than through a
 * vtable. Callers look entries up with Item or GetStyleByID, walk them with foreach through
 * GetEnumerator, create one with Add and delete one by name with Remove. Count, Parent and
 * Application report the collection's size and owners. Item, GetStyleByID, Parent and Application
 * come back as untyped objects, while Add returns the typed FaceStyle interface.
 */
namespace SolidEdge.Framework.Interop
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Diagnostics.CodeAnalysis;
    using System.Drawing.Design;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Security;
    using System.Security.Permissions;
    using Microsoft.VisualBasic;
    
    
    /// <summary>
    /// ComImport together with the Guid means this type is never implemented in managed code; the
    /// runtime casts a COM object to it by that interface ID. InterfaceType 2 is
    /// ComInterfaceType.InterfaceIsIDispatch and TypeLibType 4096 is
    /// TypeLibTypeFlags.FDispatchable, so each member is invoked by its DispId, and a changed
    /// DispId would call a different member on the server. DefaultMember names Item as the default
    /// member for late-bound callers such as Visual Basic.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4096)))]
    [System.Runtime.InteropServices.GuidAttribute("A5E9BF70-A66F-11CE-815F-08003601E504")]
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Reflection.DefaultMemberAttribute("Item")]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(((short)(2)))]
    public interface FaceStyles
    {
        
        /// <summary>
        /// DispId 0 is the dispatch default value, which matches the DefaultMember attribute. Index
        /// is marshaled as a VARIANT, so the caller chooses its runtime type and the server
        /// interprets it. The result arrives as an IDispatch object that must be cast or used
        /// late-bound.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        object Item([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index);
        
        /// <summary>
        /// DispId -4 is the standard new-enum member, and TypeLibFunc 65 combines the restricted
        /// and hidden flags. The custom marshaler wraps the server's IEnumVARIANT as a managed
        /// IEnumerator. Because the interface exposes a public GetEnumerator, C# foreach works over
        /// it directly, with each item typed as object.
        /// </summary>
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(65)))]
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, Cus" +
            "tomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50" +
            "a3a")]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// Read-only, and returned as an IDispatch object with no static type.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        object Application
        {
            [System.Runtime.InteropServices.DispIdAttribute(10)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
		
		/// <summary>
		/// Each read is a separate dispatch call, so the value reflects the server at that moment.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(3)]
        int Count
        {
            [System.Runtime.InteropServices.DispIdAttribute(3)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
		
		/// <summary>
		/// Read-only owner of the collection, returned untyped through IDispatch.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(4)]
        object Parent
        {
            [System.Runtime.InteropServices.DispIdAttribute(4)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Both strings travel as BSTRs. The result is marshaled as an interface pointer, so unlike
        /// Item it arrives already typed as FaceStyle.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        FaceStyle Add([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Parent);
        
        /// <summary>
        /// Removes by a BSTR name only; this interface has no removal by index or ID.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Remove([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name);
        
        /// <summary>
        /// Looks a style up by integer ID rather than by the VARIANT index that Item takes. The
        /// result is again an untyped IDispatch object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(8)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        object GetStyleByID([System.Runtime.InteropServices.InAttribute()] int StyleID);
    }
}
