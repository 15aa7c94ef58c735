/*
 * Declares two late-bound COM dispinterfaces for view styles. ViewStyles is a collection that
 * hands out ViewStyle objects through Item, Add, AddFromFile, GetStyleByID and enumeration.
 * ViewStyle exposes one style's rendering, lighting, ambient and analysis settings. Both are
 * marked InterfaceIsIDispatch, so each member call is dispatched by its DispId through IDispatch
 * rather than by vtable position, and the Guid and DispIds must agree with the server's type
 * library. No state is kept on the managed side: every property read or write is a round trip to
 * the COM object behind the runtime callable wrapper.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// DefaultMember names StyleName, whose DispId is 0, so late-bound callers that read the
    /// object's default value get the style name. The property and both of its accessors carry the
    /// same DispId, which is what routes get and set to one dispatch entry.
    /// </summary>
    [ComImport, Guid("CEED3412-D723-11CE-8173-08003601E504"), DefaultMember("StyleName"), InterfaceType((short) 2), TypeLibType((short) 0x1000)]
    public interface ViewStyle
    {
        /// <summary>
        /// BeginPropertyBuffer and FlushPropertyBuffer take no arguments and return nothing, so any
        /// pairing or ordering between them is a contract of the server and is not enforced by
        /// these signatures.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x60010022)]
        void BeginPropertyBuffer();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x60010023)]
        void FlushPropertyBuffer();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x60010024)]
        void AddLight([In] float fRed, [In] float fGreen, [In] float fBlue, [In] float fTheta, [In] float fPhi, out int pnLight);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x60010025)]
        void DeleteLight([In] int nLight);
        /// <summary>
        /// Returns all five values of one light in a single dispatch call, in the same argument
        /// order as SetLight. Reading or copying a light therefore costs one round trip instead of
        /// five getter calls.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x60010026)]
        void GetLight([In] int nLight, out float pfRed, out float pfGreen, out float pfBlue, out float pfTheta, out float pfPhi);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x60010027)]
        void SetLight([In] int nLight, [In] float fRed, [In] float fGreen, [In] float fBlue, [In] float fTheta, [In] float fPhi);
        /// <summary>
        /// Colour travels here as a single int, whereas GetLight and SetLight carry three floats;
        /// the layout of that int is set by the server.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x60010028)]
        void GetLightColor([In] int nLight, out int plLightColor);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x60010029)]
        void SetLightColor([In] int nLight, [In] int lLightColor);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x6001002a)]
        void GetLightIntensity([In] int nLight, out float pfIntensity);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x6001002b)]
        void SetLightIntensity([In] int nLight, [In] float fIntensity);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x6001002c)]
        void GetLightTheta([In] int nLight, out float pfTheta);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x6001002d)]
        void SetLightTheta([In] int nLight, [In] float fTheta);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x6001002e)]
        void GetLightPhi([In] int nLight, out float pfPhi);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x6001002f)]
        void SetLightPhi([In] int nLight, [In] float fPhi);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x60010030)]
        void Delete();
        /// <summary>
        /// Only peState is required. The other outputs are Optional, and QualityScale plus the four
        /// Arg values are marshalled as VARIANTs, so they arrive as boxed objects whose runtime
        /// type the caller must check before casting.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x15)]
        void GetAnalysisParameters(out SeAnalysisStateType peState, [Optional] out SeAnalysisModeType peMode, [Optional, MarshalAs(UnmanagedType.Struct)] out object pQualityScale, [Optional, MarshalAs(UnmanagedType.Struct)] out object pArg1, [Optional, MarshalAs(UnmanagedType.Struct)] out object pArg2, [Optional, MarshalAs(UnmanagedType.Struct)] out object pArg3, [Optional, MarshalAs(UnmanagedType.Struct)] out object pArg4);
        /// <summary>
        /// Takes the same slots in the same order as GetAnalysisParameters, so values read there
        /// can be passed straight back. The object arguments go out as VARIANTs, which lets the
        /// server receive whatever type each slot holds.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x16)]
        void SetAnalysisParameters([In] SeAnalysisStateType eState, [In, Optional] SeAnalysisModeType eMode, [In, Optional, MarshalAs(UnmanagedType.Struct)] object QualityScale, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Arg1, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Arg2, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Arg3, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Arg4);

        [DispId(0)]
        string StyleName { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// Parent is a string here, and ViewStyles.Add also takes the parent as a string, but
        /// ViewStyles.Parent is an IDispatch object: the two properties share a name but not a
        /// type.
        /// </summary>
        [DispId(1)]
        string Parent { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(1)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(1)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// RenderMode is a plain int at DispId 2, while RenderModeType further down is an enum at
        /// DispId 0x12; they are separate dispatch entries.
        /// </summary>
        [DispId(2)]
        int RenderMode { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(2)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(2)] [param: In] set; }

        [DispId(3)]
        int AllowOverrides { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(3)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(3)] [param: In] set; }

        [DispId(4)]
        int AntialiasWireframe { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(4)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(4)] [param: In] set; }

        [DispId(5)]
        int AntialiasSurface { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(5)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(5)] [param: In] set; }

        [DispId(6)]
        int DepthFading { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(6)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(6)] [param: In] set; }

        [DispId(7)]
        int Perspective { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(7)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(7)] [param: In] set; }

        [DispId(8)]
        int FocalLength { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(8)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(8)] [param: In] set; }

        /// <summary>
        /// Get-only, so it cannot be assigned from managed code. Nothing on this side checks that
        /// an nLight passed to the light methods is below this count.
        /// </summary>
        [DispId(9)]
        int NumLights { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(9)] get; }

        /// <summary>
        /// Ambient colour is exposed both as one int here and as three float components below,
        /// mirroring the two colour forms used for lights.
        /// </summary>
        [DispId(10)]
        int AmbientColor { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(10)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(10)] [param: In] set; }

        [DispId(11)]
        float AmbientIntensity { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(11)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(11)] [param: In] set; }

        [DispId(12)]
        float AmbientRed { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(12)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(12)] [param: In] set; }

        [DispId(13)]
        float AmbientGreen { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(13)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(13)] [param: In] set; }

        [DispId(14)]
        float AmbientBlue { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(14)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(14)] [param: In] set; }

        [DispId(15)]
        int HiddenLineMode { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15)] [param: In] set; }

        [DispId(0x10)]
        float DimPercentage { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x10)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x10)] [param: In] set; }

        [DispId(0x11)]
        int IsBackgroundImageDisplayed { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x11)] get; }

        [DispId(0x12)]
        SeRenderModeType RenderModeType { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x12)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x12)] [param: In] set; }

        [DispId(0x13)]
        bool SilhouettesEnabled { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x13)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x13)] [param: In] set; }

        /// <summary>
        /// Get-only. Its int type matches the argument of ViewStyles.GetStyleByID, so a value read
        /// here can be passed there to look the style up again.
        /// </summary>
        [DispId(20)]
        int StyleID { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(20)] get; }
    }

    /// <summary>
    /// DefaultMember names Item, which sits at DispId 0, so late-bound indexing of the collection
    /// resolves to Item.
    /// </summary>
    [ComImport, Guid("CEED3415-D723-11CE-8173-08003601E504"), DefaultMember("Item"), InterfaceType((short) 2), TypeLibType((short) 0x1000)]
    public interface ViewStyles
    {
        /// <summary>
        /// Index is marshalled as a VARIANT, so any type can be passed. Which index types and
        /// ranges are accepted is decided by the server, not by this signature.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0)]
        [return: MarshalAs(UnmanagedType.Interface)]
        SolidEdge.Framework.Interop.ViewStyle Item([In, MarshalAs(UnmanagedType.Struct)] object Index);
        /// <summary>
        /// DispId -4 is the standard DISPID_NEWENUM. The custom marshaler wraps the server's
        /// IEnumVARIANT as an IEnumerator, which is what lets C# foreach walk the collection.
        /// Elements come back as object and must be cast to ViewStyle.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(-4), TypeLibFunc((short) 0x41)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();

        /// <summary>
        /// Returned as an untyped IDispatch object; the caller has to cast it to whatever interface
        /// it expects.
        /// </summary>
        [DispId(10)]
        object Application { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(10)] [return: MarshalAs(UnmanagedType.IDispatch)] get; }

        [DispId(3)]
        int Count { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(3)] get; }

        [DispId(4)]
        object Parent { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(4)] [return: MarshalAs(UnmanagedType.IDispatch)] get; }

        /// <summary>
        /// Returns the new style already typed as ViewStyle. Name and Parent are both BSTRs, and
        /// Parent is in the same string form that ViewStyle.Parent reads and writes.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(6)]
        [return: MarshalAs(UnmanagedType.Interface)]
        SolidEdge.Framework.Interop.ViewStyle Add([In, MarshalAs(UnmanagedType.BStr)] string Name, [In, MarshalAs(UnmanagedType.BStr)] string Parent);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(7)]
        void Remove([In, MarshalAs(UnmanagedType.BStr)] string Name);
        /// <summary>
        /// Unlike Item and Add, the result is an untyped IDispatch object. Casting it to ViewStyle
        /// makes the runtime callable wrapper call QueryInterface, and the cast throws
        /// InvalidCastException if the object does not support that interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(8)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetStyleByID([In] int StyleID);
        /// <summary>
        /// Returns a typed ViewStyle like Add, but takes a file name and a style name instead of a
        /// name and a parent.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(9)]
        [return: MarshalAs(UnmanagedType.Interface)]
        SolidEdge.Framework.Interop.ViewStyle AddFromFile([In, MarshalAs(UnmanagedType.BStr)] string Filename, [In, MarshalAs(UnmanagedType.BStr)] string StyleName);
    }
}
