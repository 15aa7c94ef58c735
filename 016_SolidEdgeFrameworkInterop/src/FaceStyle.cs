/*
 * Declares a COM dispatch interface through which .NET code reads and writes a face style object:
 * its name and parent, wireframe and surface colors, lighting terms, texture, bump map and skybox
 * settings. Because it is marked InterfaceIsIDispatch, the runtime routes every property access
 * and method call through IDispatch using the member's DispId. The DispId values, not the order of
 * members, decide which member the COM object runs. Colors can be reached either as one float
 * property per channel or through paired Get/Set methods that move all three channels in one call.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    /// <summary>
    /// ComImport gives this interface no managed implementation, so a COM object obtained elsewhere
    /// must be cast to it, and each call goes to that object.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIDispatch)]
    [Guid("7F5EF5C0-A66F-11CE-815F-08003601E504")]
    public interface FaceStyle
    {
        /// <summary>
        /// Strings are marshaled as BSTR in both directions, and the setter passes its value into
        /// the server only.
        /// </summary>
        [DispId(1)]
        string StyleName { [return: MarshalAs(UnmanagedType.BStr)]get; [param: In, MarshalAs(UnmanagedType.BStr)]set; }
        [DispId(2)]
        string Parent { [return: MarshalAs(UnmanagedType.BStr)]get; [param: In, MarshalAs(UnmanagedType.BStr)]set; }
        [DispId(3)]
        int Type { get; [param: In]set; }
        [DispId(4)]
        int Flags { get; [param: In]set; }
        /// <summary>
        /// Setting a color one channel at a time takes three separate dispatch calls, whereas
        /// SetWireframeColor below sets red, green and blue together in a single call.
        /// </summary>
        [DispId(5)]
        float WireframeColorRed { get; [param: In]set; }
        [DispId(6)]
        float WireframeColorGreen { get; [param: In]set; }
        [DispId(7)]
        float WireframeColorBlue { get; [param: In]set; }
        [DispId(8)]
        int StipplePattern { get; [param: In]set; }
        [DispId(9)]
        short StippleScale { get; [param: In]set; }
        [DispId(10)]
        float LineWidth { get; [param: In]set; }
        [DispId(11)]
        short WidthSpace { get; [param: In]set; }
        [DispId(12)]
        float DiffuseRed { get; [param: In]set; }
        [DispId(13)]
        float DiffuseGreen { get; [param: In]set; }
        [DispId(14)]
        float DiffuseBlue { get; [param: In]set; }
        [DispId(15)]
        float SpecularRed { get; [param: In]set; }
        [DispId(16)]
        float SpecularGreen { get; [param: In]set; }
        [DispId(17)]
        float SpecularBlue { get; [param: In]set; }
        [DispId(18)]
        float AmbientRed { get; [param: In]set; }
        [DispId(19)]
        float AmbientGreen { get; [param: In]set; }
        [DispId(20)]
        float AmbientBlue { get; [param: In]set; }
        [DispId(21)]
        float EmissionRed { get; [param: In]set; }
        [DispId(22)]
        float EmissionGreen { get; [param: In]set; }
        [DispId(23)]
        float EmissionBlue { get; [param: In]set; }
        [DispId(24)]
        float Shininess { get; [param: In]set; }
        [DispId(25)]
        float Opacity { get; [param: In]set; }
        [DispId(26)]
        float Reflectivity { get; [param: In]set; }
        [DispId(27)]
        float Refraction { get; [param: In]set; }
        [DispId(28)]
        int CastsShadows { get; [param: In]set; }
        [DispId(29)]
        int AcceptsShadows { get; [param: In]set; }
        [DispId(30)]
        string TextureFileName { [return: MarshalAs(UnmanagedType.BStr)]get; [param: In, MarshalAs(UnmanagedType.BStr)]set; }
        [DispId(31)]
        int TextureTransparent { get; [param: In]set; }
        /// <summary>
        /// The numbering jumps from 31 to 34 because DispIds 32 and 33 belong to
        /// GetTextureTransparentColor and SetTextureTransparentColor further down.
        /// </summary>
        [DispId(34)]
        float TextureTransparentColorRed { get; [param: In]set; }
        [DispId(35)]
        float TextureTransparentColorGreen { get; [param: In]set; }
        [DispId(36)]
        float TextureTransparentColorBlue { get; [param: In]set; }
        [DispId(37)]
        int TextureUnits { get; [param: In]set; }
        /// <summary>
        /// DispIds 38 and 39 are taken by GetTextureScale and SetTextureScale, which read or write
        /// both axes at once. The same pairing explains the gaps at 42–43 for texture offset, 52–53
        /// for bump map scale and 56–57 for bump map offset.
        /// </summary>
        [DispId(40)]
        float TextureScaleX { get; [param: In]set; }
        [DispId(41)]
        float TextureScaleY { get; [param: In]set; }
        [DispId(44)]
        float TextureOffsetX { get; [param: In]set; }
        [DispId(45)]
        float TextureOffsetY { get; [param: In]set; }
        [DispId(46)]
        int TextureMirrorX { get; [param: In]set; }
        [DispId(47)]
        int TextureMirrorY { get; [param: In]set; }
        [DispId(48)]
        float TextureRotation { get; [param: In]set; }
        [DispId(49)]
        float TextureWeight { get; [param: In]set; }
        [DispId(50)]
        string BumpmapFileName { [return: MarshalAs(UnmanagedType.BStr)]get; [param: In, MarshalAs(UnmanagedType.BStr)]set; }
        [DispId(51)]
        int BumpmapUnits { get; [param: In]set; }
        [DispId(54)]
        float BumpmapScaleX { get; [param: In]set; }
        [DispId(55)]
        float BumpmapScaleY { get; [param: In]set; }
        [DispId(58)]
        float BumpmapOffsetX { get; [param: In]set; }
        [DispId(59)]
        float BumpmapOffsetY { get; [param: In]set; }
        [DispId(60)]
        int BumpmapMirrorX { get; [param: In]set; }
        [DispId(61)]
        int BumpmapMirrorY { get; [param: In]set; }
        [DispId(62)]
        float BumpmapRotation { get; [param: In]set; }
        [DispId(63)]
        float BumpmapHeight { get; [param: In]set; }
        [DispId(64)]
        int BumpmapInvert { get; [param: In]set; }
        [DispId(65)]
        int SkyboxType { get; [param: In]set; }
        [DispId(66)]
        float SkyboxAzimuth { get; [param: In]set; }
        [DispId(67)]
        float SkyboxAltitude { get; [param: In]set; }
        [DispId(68)]
        float SkyboxRoll { get; [param: In]set; }
        [DispId(69)]
        float SkyboxConeAngle { get; [param: In]set; }
        /// <summary>
        /// This property is get-only, so assigning StyleID from C# fails at compile time.
        /// </summary>
        [DispId(75)]
        int StyleID { get; }

        /// <summary>
        /// These method DispIds sit far outside the property range. Each one must match the
        /// server's value exactly, or late binding reaches the wrong member or fails.
        /// </summary>
        [DispId(1610678322)]
        void BeginPropertyBuffer();
        [DispId(1610678323)]
        void FlushPropertyBuffer();
        /// <summary>
        /// The result comes back through the out int, not as a return value, so the caller reads
        /// pbResult after the call returns.
        /// </summary>
        [DispId(1610678324)]
        void HasWireframeProperties(out int pbResult);
        [DispId(1610678325)]
        void HasSurfaceProperties(out int pbResult);
        [DispId(1610678326)]
        void ClearWireframeProperties();
        [DispId(1610678327)]
        void ClearSurfaceProperties();
        /// <summary>
        /// The three out parameters are filled in the order red, green, blue, matching the argument
        /// order of the matching Set method.
        /// </summary>
        [DispId(1610678328)]
        void GetWireframeColor(out float pfRed, out float pfGreen, out float pfBlue);
        [DispId(1610678329)]
        void SetWireframeColor([In] float fRed, [In] float fGreen, [In] float fBlue);
        [DispId(1610678330)]
        void GetDiffuse(out float pfRed, out float pfGreen, out float pfBlue);
        [DispId(1610678331)]
        void SetDiffuse([In] float fRed, [In] float fGreen, [In] float fBlue);
        [DispId(1610678332)]
        void GetSpecular(out float pfRed, out float pfGreen, out float pfBlue);
        [DispId(1610678333)]
        void SetSpecular([In] float fRed, [In] float fGreen, [In] float fBlue);
        [DispId(1610678334)]
        void GetAmbient(out float pfRed, out float pfGreen, out float pfBlue);
        [DispId(1610678335)]
        void SetAmbient([In] float fRed, [In] float fGreen, [In] float fBlue);
        [DispId(1610678336)]
        void GetEmission(out float pfRed, out float pfGreen, out float pfBlue);
        [DispId(1610678337)]
        void SetEmission([In] float fRed, [In] float fGreen, [In] float fBlue);
        [DispId(1610678338)]
        void Delete();
        [DispId(32)]
        void GetTextureTransparentColor(out float pfRed, out float pfGreen, out float pfBlue);
        [DispId(33)]
        void SetTextureTransparentColor([In] float fRed, [In] float fGreen, [In] float fBlue);
        /// <summary>
        /// X comes first and Y second, both here and in the other two-value texture and bump map
        /// pairs.
        /// </summary>
        [DispId(38)]
        void GetTextureScale(out float pfXScale, out float pfYScale);
        [DispId(39)]
        void SetTextureScale([In] float fXScale, [In] float fYScale);
        [DispId(42)]
        void GetTextureOffset(out float pfXOffset, out float pfYOffset);
        [DispId(43)]
        void SetTextureOffset([In] float fXOffset, [In] float fYOffset);
        [DispId(52)]
        void GetBumpmapScale(out float pfXScale, out float pfYScale);
        [DispId(53)]
        void SetBumpmapScale([In] float fXScale, [In] float fYScale);
        [DispId(56)]
        void GetBumpmapOffset(out float pfXOffset, out float pfYOffset);
        [DispId(57)]
        void SetBumpmapOffset([In] float fXOffset, [In] float fYOffset);
        [DispId(70)]
        void SetSkyboxSkyFile([In, MarshalAs(UnmanagedType.BStr)] string sFilename);
        /// <summary>
        /// nSide is passed to the server unchanged. Nothing in this interface checks its range.
        /// </summary>
        [DispId(71)]
        void SetSkyboxSideFilename([In] int nSide, [In, MarshalAs(UnmanagedType.BStr)] string sFilename);
        /// <summary>
        /// The BSTR returned by the server is converted to a managed string for the caller.
        /// </summary>
        [DispId(72)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetSkyboxSideFilename([In] int nSide);
        [DispId(73)]
        void SkyboxClear([In] int nSide);
        [DispId(74)]
        void SkyboxClearAll();
        /// <summary>
        /// The value is typed object but marshaled as IDispatch. The caller therefore gets a COM
        /// object it can use late-bound or cast to a matching interface.
        /// </summary>
        [DispId(65529)]
        object AttributeSets { [return: MarshalAs(UnmanagedType.IDispatch)]get; }

        /// <summary>
        /// IndexerName gives the indexer the metadata name IsAttributeSetPresent, so languages
        /// without C# indexer syntax see a property by that name, while C# callers still write
        /// style[name]. The bool return is marshaled as a COM VARIANT_BOOL.
        /// </summary>
        [DispId(65532)]
        [IndexerName("IsAttributeSetPresent")]
        bool this[[In, MarshalAs(UnmanagedType.BStr)] string Name] { get; }
    }
}
