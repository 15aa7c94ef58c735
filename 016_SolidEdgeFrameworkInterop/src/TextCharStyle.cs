/*
 * Declares COM dispatch interfaces through which .NET code drives a host application's symbol
 * collection, character text styles and text styles. Each interface is marked IDispatch-only, so
 * every member reaches the host by its DispId. Those numbers, not the member names or their order,
 * decide which host call runs. The two collections expose Count, an indexed Item and a
 * foreach-capable enumerator, and hand back single symbol or style objects. A style refers to its
 * parent, and TextStyle to its character style, only through name strings; no state is kept on the
 * .NET side, all of it lives in the host objects.
 */
namespace SolidEdge.Framework.Interop
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Collection of symbols; DefaultMember marks Item, which also carries DispId 0, as the default
    /// member for reflection and late-bound callers.
    /// </summary>
    [TypeLibType(((short) 0x1000)), DefaultMember("Item"), ComImport, Guid("77BAB3CF-C118-11CE-A0C6-080036C91102"), InterfaceType((short) 2)]
    public interface Symbols
    {
        /// <summary>
        /// Read from the host on every access with no caching, so the value can change between
        /// reads if symbols are added in the meantime.
        /// </summary>
        [DispId(3)]
        int Count { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(3)] get; }
        /// <summary>
        /// Parent and Application come back as untyped IDispatch objects, so callers must cast them
        /// or use late binding to reach their members.
        /// </summary>
        [DispId(4)]
        object Parent { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(4)] [return: MarshalAs(UnmanagedType.IDispatch)] get; }
        [DispId(10)]
        object Application { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(10)] [return: MarshalAs(UnmanagedType.IDispatch)] get; }
        /// <summary>
        /// Index is marshaled as a VARIANT, so any boxed value can be passed. The result is a plain
        /// IDispatch object that the caller must cast, unlike Add, which returns a typed Symbol2d.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object Item([In, MarshalAs(UnmanagedType.Struct)] object Index);
        /// <summary>
        /// The large DispId must match the host's type library exactly or the call fails. z is the
        /// only optional argument and, unlike x and y, travels as a VARIANT, which is what lets it
        /// be left out.
        /// </summary>
        [DispId(1610678281), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Symbol2d Add([In] int insertionType, [In, MarshalAs(UnmanagedType.BStr)] string filePath, [In] double x, [In] double y, [In, Optional, MarshalAs(UnmanagedType.Struct)] object z);
        /// <summary>
        /// DispId -4 is the standard new-enumerator id. The custom marshaler wraps the host's
        /// IEnumVARIANT as an IEnumerator so foreach works, and the 0x41 flags record the member as
        /// restricted and hidden in the type library.
        /// </summary>
        [DispId(-4), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), TypeLibFunc((short) 0x41)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();
        /// <summary>
        /// Returns nothing, unlike Add, so the caller gets no handle to what was inserted; the
        /// origin is given as two doubles with no z.
        /// </summary>
        [DispId(5), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void InsertSymbolAsGeometry([In, MarshalAs(UnmanagedType.BStr)] string filePath, [In] double dOriginX, [In] double dOriginY);
    }

    /// <summary>
    /// A named character style whose settings all live in the host; its parent is held as another
    /// style's name rather than an object.
    /// </summary>
    [TypeLibType(((short) 0x1000)), ComImport, Guid("5684E0E3-24DE-11CF-A80A-080036D40102"), InterfaceType((short) 2)]
    public interface TextCharStyle
    {
        /// <summary>
        /// DispId 0 makes Name the default value of the object, so a late-bound read of the style
        /// with no member name yields this string.
        /// </summary>
        [DispId(0)]
        string Name
        {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0)] [return: MarshalAs(UnmanagedType.BStr)] get;
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0)] [param: In, MarshalAs(UnmanagedType.BStr)] set;
        }
        /// <summary>
        /// Read-only indexer whose member name is Description; in C# it is read as
        /// style[paperUnits, precision], and both ints are forwarded to the host unchanged.
        /// </summary>
        [IndexerName("Description"), DispId(101)]
        string this[[In] int paperUnits, [In] int Precision]
        {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(101)] [return: MarshalAs(UnmanagedType.BStr)] get;
        }
        /// <summary>
        /// Units is an int code passed to and from the host unchanged; nothing here limits its
        /// range.
        /// </summary>
        [DispId(0x66)]
        int Units
        {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x66)] get;
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x66)] [param: In] set;
        }
        [DispId(0x67)]
        int Color
        {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x67)] get;
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x67)] [param: In] set;
        }
        /// <summary>
        /// Parent is a name string, not a reference, so renaming or removing the named style is not
        /// tracked through this property on the .NET side.
        /// </summary>
        [DispId(0x6c)]
        string Parent
        {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x6c)] [return: MarshalAs(UnmanagedType.BStr)] get;
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x6c)] [param: In, MarshalAs(UnmanagedType.BStr)] set;
        }
        [DispId(0x6d)]
        string FontName
        {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x6d)] [return: MarshalAs(UnmanagedType.BStr)] get;
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x6d)] [param: In, MarshalAs(UnmanagedType.BStr)] set;
        }
        [DispId(110)]
        int Style
        {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(110)] get;
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(110)] [param: In] set;
        }
        [DispId(0x6f)]
        int UnderlineStyle
        {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x6f)] get;
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x6f)] [param: In] set;
        }
        [DispId(0x70)]
        int LangID
        {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x70)] get;
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x70)] [param: In] set;
        }
        /// <summary>
        /// TextSize alone carries no size type; SetTextSize and GetTextSize move the value together
        /// with its sizeType code.
        /// </summary>
        [DispId(0x71)]
        double TextSize
        {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x71)] get;
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x71)] [param: In] set;
        }
        [DispId(0x72), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetTextSize([In] double TextSize, [In] int sizeType);
        [DispId(0x73), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void GetTextSize(out double TextSize, out int sizeType);
        [DispId(0xfff9)]
        object AttributeSets { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xfff9)] [return: MarshalAs(UnmanagedType.IDispatch)] get; }
        /// <summary>
        /// Declared as a method with SpecialName because C# allows no argument-taking property
        /// other than an indexer; call it as a method, passing the attribute-set name.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0xfffc)]
        bool get_IsAttributeSetPresent([MarshalAs(UnmanagedType.BStr), In] string Name);
    }

    /// <summary>
    /// Collection of character styles that creates, looks up and removes styles, with Add and
    /// Remove working by name.
    /// </summary>
    [DefaultMember("Item"), TypeLibType(((short) 0x1000)), ComImport, Guid("5684E0E1-24DE-11CF-A80A-080036D40102"), InterfaceType((short) 2)]
    public interface TextCharStyles
    {
        [DispId(3)]
        int Count { [DispId(3), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }
        [DispId(4)]
        object Parent { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(4)] [return: MarshalAs(UnmanagedType.IDispatch)] get; }
        [DispId(10)]
        object Application { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(10)] [return: MarshalAs(UnmanagedType.IDispatch)] get; }
        /// <summary>
        /// Unlike Symbols.Item, the result is already typed as TextCharStyle, so no cast is needed.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0)]
        [return: MarshalAs(UnmanagedType.Interface)]
        SolidEdge.Framework.Interop.TextCharStyle Item([In, MarshalAs(UnmanagedType.Struct)] object Index);
        /// <summary>
        /// Both the new name and the parent style name go to the host as BSTRs, and the created
        /// style is returned typed.
        /// </summary>
        [DispId(100), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        SolidEdge.Framework.Interop.TextCharStyle Add([In, MarshalAs(UnmanagedType.BStr)] string Name, [In, MarshalAs(UnmanagedType.BStr)] string Parent);
        /// <summary>
        /// Removes by name only; there is no overload here taking a style object or an index.
        /// </summary>
        [DispId(0x65), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Remove([In, MarshalAs(UnmanagedType.BStr)] string Name);
        [DispId(-4), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), TypeLibFunc((short) 0x41)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();
    }

    /// <summary>
    /// A text style carrying alignment, spacing, leading and tab settings, plus the name of the
    /// character style it uses.
    /// </summary>
    [TypeLibType(((short) 0x1000)), InterfaceType((short) 2), ComImport, Guid("C47B7D13-EC6B-11CE-A7C0-080036D40102")]
    public interface TextStyle
    {
        [DispId(0)]
        string Name
        {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0)] [return: MarshalAs(UnmanagedType.BStr)] get;
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0)] [param: In, MarshalAs(UnmanagedType.BStr)] set;
        }
        [IndexerName("Description"), DispId(101)]
        string this[[In] int paperUnits, [In] int Precision]
        {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(101)] [return: MarshalAs(UnmanagedType.BStr)] get;
        }
        [DispId(0x66)]
        int Units
        {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x66)] get;
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x66)] [param: In] set;
        }
        [DispId(0x6c)]
        string Parent
        {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x6c)] [return: MarshalAs(UnmanagedType.BStr)] get;
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x6c)] [param: In, MarshalAs(UnmanagedType.BStr)] set;
        }
        [DispId(0x6d)]
        int Alignment
        {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x6d)] get;
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x6d)] [param: In] set;
        }
        [DispId(110)]
        double BeforeSpacing
        {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(110)] get;
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(110)] [param: In] set;
        }
        [DispId(0x6f)]
        double AfterSpacing
        {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x6f)] get;
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x6f)] [param: In] set;
        }
        [DispId(0x70)]
        double LineSpacing
        {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x70)] get;
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x70)] [param: In] set;
        }
        /// <summary>
        /// The TypeLibFunc flag 0x40 on both accessors records that the host type library marks
        /// this member hidden; it can still be called normally.
        /// </summary>
        [DispId(0x71)]
        double Tabs
        {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x71), TypeLibFunc((short) 0x40)] get;
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x71), TypeLibFunc((short) 0x40)] [param: In] set;
        }
        /// <summary>
        /// Links to a character style by name only, and nothing in these interfaces checks that a
        /// style of that name exists in a TextCharStyles collection.
        /// </summary>
        [DispId(0x72)]
        string CharStyleName
        {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x72)] [return: MarshalAs(UnmanagedType.BStr)] get;
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x72)] [param: In, MarshalAs(UnmanagedType.BStr)] set;
        }
        /// <summary>
        /// As with SetTextSize, the value and its leadingType code are set together; LineSpacing is
        /// a separate property with its own DispId.
        /// </summary>
        [DispId(0x75), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetLineLeading([In] double leading, [In] int leadingType);
        [DispId(0x76), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void GetLineLeading(out double leading, out int leadingType);
        [DispId(0xfff9)]
        object AttributeSets { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xfff9)] [return: MarshalAs(UnmanagedType.IDispatch)] get; }
        /// <summary>
        /// Same SpecialName pattern as in TextCharStyle. The shared DispId is harmless because each
        /// object resolves ids within its own dispatch table.
        /// </summary>
        [SpecialName, DispId(0xfffc), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool get_IsAttributeSetPresent([MarshalAs(UnmanagedType.BStr), In] string Name);
    }
}
