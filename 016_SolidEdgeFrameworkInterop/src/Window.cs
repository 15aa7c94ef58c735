#pragma warning disable 1591

namespace SolidEdge.Framework.Interop {
    
    
    /// <summary>
    /// DispatchInterface Window
    /// </summary>
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4096)))]
    [global::System.Runtime.InteropServices.InterfaceTypeAttribute(global::System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    [global::System.Runtime.InteropServices.GuidAttribute("E68F7241-C6A7-11CE-A434-0800367E0502")]
    [global::System.Runtime.InteropServices.ComImport()]
    public interface Window {
        
        // Window members
        
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.InteropServices.DispIdAttribute(16385)]
        void Activate();
        
        /// <summary>
        /// Like Activate, this member has no parameters and no result, so the stub only issues the
        /// dispatch call for DispId 16386. A failure HRESULT from the COM object surfaces as an
        /// exception (typically COMException) rather than as a return value.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.InteropServices.DispIdAttribute(16386)]
        void ActivateNext();
        
        /// <summary>
        /// Because the interface is declared InterfaceIsIDispatch, calls are bound by the DispId
        /// attribute rather than by slot position. Members may therefore be reordered in this file,
        /// but a member's DispId must not change or the call reaches a different member.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.InteropServices.DispIdAttribute(16387)]
        void ActivatePrevious();
        
        /// <summary>
        /// Application has only a getter, so assigning to it does not compile.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(16388)]
        global::SolidEdge.Framework.Interop.Application Application {
            // The returned pointer is marshaled as a COM interface and wrapped in a runtime
            // callable wrapper typed as Application, so callers get typed access without a cast.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(16388)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Caption is read-write. Both accessors carry DispId 16389, so a read and a write reach
        /// the same dispatch property.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(16389)]
        string Caption {
            // BStr marshaling on the return value makes the runtime copy the COM BSTR into a
            // managed string.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(16389)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            // The setter's value is passed in only. It is built into a BSTR from the managed
            // string, and nothing flows back to the caller.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(16389)]
            [param: global::System.Runtime.InteropServices.In()]
            [param: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// Each of the three parameters is an object marshaled as a VARIANT (UnmanagedType.Struct)
        /// and marked Optional, so C# callers may leave them out. Which values each one accepts,
        /// and how an omitted argument is treated, is decided by the COM object, not by this
        /// declaration.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.InteropServices.DispIdAttribute(16390)]
        void Close([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object SaveChanges, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Filename, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object RouteWorkbook);
        
        /// <summary>
        /// Environment follows the same read-write BStr pattern as Caption, with DispId 16411 on
        /// the property and on both accessors.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(16411)]
        string Environment {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(16411)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            // As with Caption, the new value goes in only and is marshaled as a BSTR.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(16411)]
            [param: global::System.Runtime.InteropServices.In()]
            [param: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// Height, Left, Top and Width are plain 32-bit ints passed by value, so their accessors
        /// need no marshaling attribute. Their units are whatever the COM object uses; they are not
        /// stated here.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(16391)]
        int Height {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(16391)]
            get;
            // Setting Height passes the int straight into the dispatch call with DispId 16391 and
            // returns nothing.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(16391)]
            [param: global::System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// hWnd is read-only and arrives as a 32-bit int, not an IntPtr. Code that needs a handle
        /// type must convert it, for example new IntPtr(window.hWnd).
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(16392)]
        int hWnd {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(16392)]
            get;
        }
        
        /// <summary>
        /// Index is read-only. Its base and meaning come from the COM object and are not expressed
        /// here.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(16393)]
        int Index {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(16393)]
            get;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(16394)]
        int Left {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(16394)]
            get;
            // The Left setter shares DispId 16394 with its getter, so a value written is the one
            // later read back from the same property.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(16394)]
            [param: global::System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Parent is marshaled as a bare IDispatch and typed as object, so its concrete interface
        /// is not fixed by this declaration. Callers cast it or use late binding (dynamic).
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(16397)]
        object Parent {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(16397)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.IDispatch)]
            get;
        }
        
        /// <summary>
        /// PrintOut is declared without parameters or result, so a call can only invoke the COM
        /// member with DispId 16398 using no arguments.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.InteropServices.DispIdAttribute(16398)]
        void PrintOut();
        
        /// <summary>
        /// Like Application, SelectSet is typed, and its getter wraps the returned interface so
        /// that no cast is needed.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(16400)]
        global::SolidEdge.Framework.Interop.SelectSet SelectSet {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(16400)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(16401)]
        int Top {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(16401)]
            get;
            // The Top setter mirrors Left and Height: an int passed in only, under the same DispId
            // as its getter.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(16401)]
            [param: global::System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Type is read-only; its value is copied from the returned BSTR into a new managed string
        /// on each read.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(16402)]
        string Type {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(16402)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// Visible is a bool. In a COM interface the runtime marshals it by default as a
        /// VARIANT_BOOL in both directions.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(16405)]
        bool Visible {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(16405)]
            get;
            // Writing Visible passes the converted boolean into the dispatch call with DispId
            // 16405.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(16405)]
            [param: global::System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Width pairs with Height. Both are read-write, unlike UsableWidth and UsableHeight below,
        /// which have getters only.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(16406)]
        int Width {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(16406)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(16406)]
            [param: global::System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// WindowNumber is read-only and separate from Index. Each has its own DispId, so they are
        /// distinct dispatch properties even if the COM object returns related values.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(16407)]
        int WindowNumber {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(16407)]
            get;
        }
        
        /// <summary>
        /// WindowState is a raw int. The values the COM object accepts are not expressed as an enum
        /// here, so callers pass the numbers it defines.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(16408)]
        int WindowState {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(16408)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(16408)]
            [param: global::System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Icon is read-only and returned as a plain int.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(16412)]
        int Icon {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(16412)]
            get;
        }
        
        /// <summary>
        /// From Paste onward the DispIds restart at 1. This does not clash with
        /// Windows.Application, which also uses 1, because each DispId is looked up only within the
        /// interface it is called on.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1)]
        void Paste();
        
        /// <summary>
        /// UsableHeight has only a getter, so it can be read but not set, unlike Height.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(2)]
        int UsableHeight {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(2)]
            get;
        }
        
        /// <summary>
        /// UsableWidth, like UsableHeight, is read-only and distinct from Width under its own
        /// DispId 3.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(3)]
        int UsableWidth {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(3)]
            get;
        }
        
        /// <summary>
        /// View is typed as an interface, so its getter returns a wrapped, directly usable View
        /// rather than an object to cast.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(4)]
        global::SolidEdge.Framework.Interop.View View {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(4)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// DrawHwnd, like hWnd, is a read-only 32-bit int, not an IntPtr.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(5)]
        int DrawHwnd {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(5)]
            get;
        }
        
        /// <summary>
        /// AttributeSets comes back as a bare IDispatch typed as object, so its members are reached
        /// by casting or late binding.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(65529)]
        object AttributeSets {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(65529)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.IDispatch)]
            get;
        }

        /// <summary>
        /// IndexerName renames the compiled indexer property to IsAttributeSetPresent. C# code
        /// reads it as window[name], while other .NET languages see a property of that name taking
        /// a string. Only a getter exists, so the indexer can be queried but not assigned.
        /// </summary>
        [global::System.Runtime.CompilerServices.IndexerNameAttribute("IsAttributeSetPresent")]
        [global::System.Runtime.InteropServices.DispIdAttribute(65532)]
        bool this[[global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string Name] {
            // The Name argument is sent in only as a BSTR, and the bool result comes back from the
            // dispatch call with DispId 65532.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(65532)]
            get;
        }
    }
    
    /// <summary>
    /// DispatchInterface Windows
    /// </summary>
    [global::System.Runtime.InteropServices.GuidAttribute("76118C70-FC09-11CD-8B57-080036181E02")]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4096)))]
    [global::System.Runtime.InteropServices.InterfaceTypeAttribute(global::System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    [global::System.Reflection.DefaultMemberAttribute("Item")]
    [global::System.Runtime.InteropServices.ComImport()]
    public interface Windows {
        
        // Windows members
        
        [global::System.Runtime.InteropServices.DispIdAttribute(1)]
        global::SolidEdge.Framework.Interop.Application Application {
            // Like Window.Application, this getter wraps the returned interface as a typed
            // Application. Here it is reached through DispId 1.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(1)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Count can be combined with Item to walk the collection by number. The index base Item
        /// expects is set by the COM object and is not declared here.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(3)]
        int Count {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(3)]
            get;
        }

        /// <summary>
        /// As on Window, Parent is returned as an untyped IDispatch object.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(2)]
        object Parent {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [global::System.Runtime.InteropServices.DispIdAttribute(2)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.IDispatch)]
            get;
        }

        /// <summary>
        /// DispId 0 is the COM default member (DISPID_VALUE), matching the DefaultMember("Item")
        /// attribute on the interface, so late-bound callers can index the collection without
        /// naming Item. Index is sent as a VARIANT, so it may hold an int, a string or another
        /// boxed value; which kinds work is up to the COM object. The result is a raw IDispatch
        /// object that callers cast.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0)]
        [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.IDispatch)]
        object Item([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Index);

        /// <summary>
        /// DispId -4 is the standard DISPID_NEWENUM, and TypeLibFunc 65 sets the restricted and
        /// hidden function flags. The custom marshaler wraps the IEnumVARIANT returned by the COM
        /// object as an IEnumerator. Because this method has the shape C# foreach looks for, a
        /// Windows instance can be iterated directly, and each item it yields is an object that
        /// callers cast.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(65)))]
        [global::System.Runtime.InteropServices.DispIdAttribute(-4)]
        [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomM" +
            "arshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        global::System.Collections.IEnumerator GetEnumerator();
    }
}

#pragma warning restore 1591
