/*
 * Declares a COM interface that the .NET runtime binds to an unmanaged 2-D symbol object. It
 * covers placement (origin, rotation values, angle, scale), display and linked-object (OLE)
 * settings, generic graphic operations such as copy, move, rotate, mirror and z-order changes, key
 * points, and attribute sets. Every member is a call that the runtime forwards into the COM
 * object. Because the interface is IUnknown-based, declaration order is vtable order and must not
 * change. Some members are plain methods named get_ or set_ and marked SpecialName instead of
 * properties, because they take extra or by-ref parameters that a C# property cannot express.
 */
namespace SolidEdge.Framework.Interop
{
    using System;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// Early-bound calls use the vtable slot given by each member's position; the DispIds below are
    /// used only by clients that go through IDispatch.
    /// </summary>
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((System.Int16)(16)))]
    [System.Runtime.InteropServices.GuidAttribute("77BAB3C2-C118-11CE-A0C6-080036C91102")]
    [System.Runtime.InteropServices.ComImport()]
    public interface _ISymbol2dAuto
    {
        /// <summary>
        /// The style object comes back as IDispatch, typed as object; cast it or bind late to use
        /// it. It is read-only here.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        object Style
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
            get;
        }
        
        /// <summary>
        /// A bool with no MarshalAs attribute on a COM interface member is marshaled as
        /// VARIANT_BOOL by default.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        bool UseSymbolLayer
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// The layer name crosses as a BSTR in both directions. [In] on the setter means the value
        /// is not copied back.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        string Layer
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// This double is passed unchanged in both directions; no conversion or range check happens
        /// on the managed side.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(4097)]
        double Angle
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// ScaleFactorLock and ScaleFactor below are separate properties, each set with its own
        /// call.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(4098)]
        bool ScaleFactorLock
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Quantity crosses as a plain 32-bit integer; the setter passes it through without
        /// validation.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(4099)]
        int Quantity
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// User is read-only and typed as object from an IDispatch pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(4100)]
        object User
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(8193)]
        double ScaleFactor
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// The two out doubles are filled by the unmanaged object and are valid only after the call
        /// returns without an exception. SetOrigin takes the same pair in the same order.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void GetOrigin(out double Ox, out double Oy);
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SetOrigin([System.Runtime.InteropServices.In()] double Ox, [System.Runtime.InteropServices.In()] double Oy);
        
        /// <summary>
        /// GetRotations returns four values in the order Xx, Xy, Yx, Yy, and SetRotations takes
        /// them in that same order. Passing values read from one straight into the other therefore
        /// keeps them aligned; swapping positions would not.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void GetRotations(out double Xx, out double Xy, out double Yx, out double Yy);
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SetRotations([System.Runtime.InteropServices.In()] double Xx, [System.Runtime.InteropServices.In()] double Xy, [System.Runtime.InteropServices.In()] double Yx, [System.Runtime.InteropServices.In()] double Yy);
        
        /// <summary>
        /// The enum is marshaled as its underlying integer, so a value outside the declared
        /// constants still passes through without error.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(12289)]
        DisplayTypeConstant DisplayType
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// NestedDisplay and ContentsLocatable below are independent VARIANT_BOOL properties with
        /// getters and setters.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(12290)]
        bool NestedDisplay
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(12291)]
        bool ContentsLocatable
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// SourceDoc has no setter, so it can only be read through this interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(16385)]
        string SourceDoc
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// This member is named Class and is typed as string. Like SourceDoc, it is read-only.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(16386)]
        string Class
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// The embedded object comes back as IDispatch, typed as object, so callers need a cast or
        /// late binding.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(16387)]
        object Object
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
            get;
        }
        
        /// <summary>
        /// OLEType is read-only; its value arrives as the underlying integer of the enum.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(16388)]
        OLEInsertionTypeConstant OLEType
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// UpdateOptions can be both read and written; like the other enum properties, it is
        /// marshaled as its integer value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(16391)]
        OLEUpdateOptionConstant UpdateOptions
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Update takes no arguments and returns nothing, so failure is visible only as a thrown
        /// exception from a failing HRESULT.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Update();
        
        /// <summary>
        /// When verb is omitted from C#, the optional object parameter receives Type.Missing. That
        /// value is marshaled as a VARIANT of type VT_ERROR carrying DISP_E_PARAMNOTFOUND, which
        /// tells the object that no argument was given.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DoVerb([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object verb);
        
        /// <summary>
        /// This read-only count is returned by the object; the interface does not cache it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(16393)]
        int ObjectVerbsCount
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Index is a VARIANT and may be omitted, in which case Type.Missing is sent; the verb name
        /// comes back as a BSTR.
        /// </summary>
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        string ObjectVerbs([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index);
        
        /// <summary>
        /// AlternatePath is declared as a pair of SpecialName methods rather than a C# property
        /// because its setter takes the string by ref. C# callers therefore call
        /// get_AlternatePath() and set_AlternatePath(ref s) directly.
        /// </summary>
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        string get_AlternatePath();
        
        /// <summary>
        /// ref makes the marshaler pass a pointer to the BSTR, and [In] stops the value from being
        /// copied back. The caller must still pass a variable, not a literal.
        /// </summary>
        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void set_AlternatePath([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string currentPath);
        
        /// <summary>
        /// Application is marshaled as a typed interface pointer, so no cast is needed; it is
        /// read-only.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(20581)]
        Application Application
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(20582)]
        int Index
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// IndexerName gives the indexer the metadata name Name, so other languages see a property
        /// named Name. C# sees it as this[Recurse], a read-only indexer whose argument is a
        /// VARIANT.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(20583)]
        [System.Runtime.CompilerServices.IndexerName("Name")]
        string this[[System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Recurse] {
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Parent is typed as object from IDispatch; callers cast it or bind late to reach its
        /// members.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(20584)]
        object Parent
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
            get;
        }
        
        /// <summary>
        /// Type is a plain int rather than an enum, so the caller compares it against raw values.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(20585)]
        int Type
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// ZOrder is read-only here; the only z-order operations declared on this interface are the
        /// four parameterless methods further down.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(20587)]
        int ZOrder
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// get_Key is a SpecialName method with no matching property. Recurse is an optional
        /// VARIANT, sent as Type.Missing when omitted.
        /// </summary>
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        string get_Key([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Recurse);
        
        /// <summary>
        /// The owning document arrives as IDispatch, typed as object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(20589)]
        object Document
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
            get;
        }
        
        /// <summary>
        /// Copy, Cut and Delete take no arguments and return nothing. Any failure reported by the
        /// object surfaces as a COMException.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Copy();
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Cut();
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Delete();
        
        /// <summary>
        /// Move takes the start point followed by the end point, as four separate doubles in that
        /// order.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Move([System.Runtime.InteropServices.In()] double XFrom, [System.Runtime.InteropServices.In()] double YFrom, [System.Runtime.InteropServices.In()] double XTo, [System.Runtime.InteropServices.In()] double YTo);
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Scale([System.Runtime.InteropServices.In()] double Factor);
        
        /// <summary>
        /// Rotate takes the angle first and then the x and y values, all passed by value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Rotate([System.Runtime.InteropServices.In()] double Angle, [System.Runtime.InteropServices.In()] double x, [System.Runtime.InteropServices.In()] double y);
        
        /// <summary>
        /// Range fills four out values, both minimums first and then both maximums, in the order
        /// XMinimum, YMinimum, XMaximum, YMaximum.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Range(out double XMinimum, out double YMinimum, out double XMaximum, out double YMaximum);
        
        /// <summary>
        /// Either distance may be omitted and is then sent as Type.Missing. The result is an
        /// IDispatch pointer typed as object.
        /// </summary>
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        object Duplicate([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object XDistance, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object YDistance);
        
        /// <summary>
        /// Mirror takes two points as X1, Y1, X2, Y2 followed by an optional VARIANT flag, and
        /// returns an IDispatch object typed as object.
        /// </summary>
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        object Mirror([System.Runtime.InteropServices.In()] double X1, [System.Runtime.InteropServices.In()] double Y1, [System.Runtime.InteropServices.In()] double X2, [System.Runtime.InteropServices.In()] double Y2, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object BooleanCopyFlag);
        
        /// <summary>
        /// BringToFront, BringForward, SendToBack and SendBackward take no parameters and return
        /// nothing.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void BringToFront();
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void BringForward();
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SendToBack();
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SendBackward();
        
        /// <summary>
        /// Select takes no arguments; its effect is entirely on the unmanaged side.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Select();
        
        /// <summary>
        /// KeyPointCount is read-only and is obtained with a fresh call on every read.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(28673)]
        int KeyPointCount
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Index goes in; x, y, z, the KeyPointType enum and an int handle type come back as out
        /// values. SetKeyPoint takes only the index and coordinates, so it cannot change the type
        /// or handle.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void GetKeyPoint([System.Runtime.InteropServices.In()] int Index, out double x, out double y, out double z, out KeyPointType KeyPointType, out int HandleType);
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SetKeyPoint([System.Runtime.InteropServices.In()] int Index, [System.Runtime.InteropServices.In()] double x, [System.Runtime.InteropServices.In()] double y, [System.Runtime.InteropServices.In()] double z);
        
        /// <summary>
        /// AttributeSets is a read-only IDispatch, typed as object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(65529)]
        object AttributeSets
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
            get;
        }
        
        /// <summary>
        /// This is a SpecialName method rather than an indexed property, taking the set name as a
        /// BSTR. Its bool result is marshaled as VARIANT_BOOL by default.
        /// </summary>
        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool get_IsAttributeSetPresent([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name);
        
        /// <summary>
        /// ConvertToGroup takes no arguments and returns nothing, so the caller gets no reference
        /// to any result from this call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ConvertToGroup();
    }
}
