namespace SolidEdge.Framework.Interop
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    #pragma warning disable 1591

    /// <summary>
    /// _IViewAuto
    /// </summary>

    [ComImport()]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [Guid("FC3FBFD4-FBFE-11D1-BE0A-080036B4D502")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface _IViewAuto
    {
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void Fit();
        
        /// <summary>
        /// Window - DISPID = 2
        /// GET Accessor
        /// Return Type: Window
        /// Returns: IDispatch(Framework.Window)(MarshalAs UnmanagedType.Interface)
        /// </summary>
        [DispId(2)]
        Window Window
        {

            [MethodImplAttribute(MethodImplOptions.InternalCall)]

            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <param name="Matrix">
        ///     <para>[in,out] Required ByRef System.Double[*]</para> 
        ///     <para>Type: System.Double[**]</para> 
        /// </param>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void ModelToDC([In, Out()] ref double[] Matrix);
        
        /// <param name="Matrix">
        ///     <para>[in,out] Required ByRef System.Double[*]</para> 
        ///     <para>Type: System.Double[**]</para> 
        /// </param>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void ModelToView([In, Out()] ref double[] Matrix);
        
        /// <param name="Matrix">
        ///     <para>[in,out] Required ByRef System.Double[*]</para> 
        ///     <para>Type: System.Double[**]</para> 
        /// </param>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void ViewToGLProjection([In, Out()] ref double[] Matrix);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void Update();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void ShowDrawDC();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void SwapBuffers();
        
        /// <summary>
        /// DrawDC - DISPID = 8
        /// GET Accessor
        /// Return Type: int
        /// Returns: int
        /// </summary>
        [DispId(8)]
        int DrawDC
        {

            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
        }
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void GetCamera(out double EyeX, out double EyeY, out double EyeZ, out double TargetX, out double TargetY, out double TargetZ, out double UpX, out double UpY, out double UpZ, out bool Perspective, out double ScaleOrAngle);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void BeginCameraDynamics();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void SetCamera([In()] double EyeX, [In()] double EyeY, [In()] double EyeZ, [In()] double TargetX, [In()] double TargetY, [In()] double TargetZ, [In()] double UpX, [In()] double UpY, [In()] double UpZ, [In()] bool Perspective, [In()] double ScaleOrAngle);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void EndCameraDynamics();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void RotateCamera([In()] double Angle, [In()] double CenterX, [In()] double CenterY, [In()] double CenterZ, [In()] double AxisX, [In()] double AxisY, [In()] double AxisZ);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void PanCamera([In()] int dX, [In()] int dY);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void ZoomCamera([In()] double @__MIDL_0010);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void OrientCamera([In()] int cmdtype, [In()] int X1, [In()] int Y1, [In()] int X2, [In()] int Y2, [In()] int X3, [In()] int Y3);
        
        /// <summary>
        /// ViewEvents - DISPID = 13
        /// GET Accessor
        /// Return Type: object
        /// Returns: IUnknown(MarshalAs UnmanagedType.IUnknown)
        /// </summary>
        [DispId(13)]
        object ViewEvents
        {

            [MethodImplAttribute(MethodImplOptions.InternalCall)]

            [return: MarshalAs(UnmanagedType.IUnknown)]
            get;
        }
        
        /// <summary>
        /// DisplayEvents - DISPID = 14
        /// GET Accessor
        /// Return Type: object
        /// Returns: IUnknown(MarshalAs UnmanagedType.IUnknown)
        /// </summary>
        [DispId(14)]
        object DisplayEvents
        {

            [MethodImplAttribute(MethodImplOptions.InternalCall)]

            [return: MarshalAs(UnmanagedType.IUnknown)]
            get;
        }
        
        /// <summary>
        /// GLDisplayEvents - DISPID = 25
        /// GET Accessor
        /// Return Type: object
        /// Returns: IUnknown(MarshalAs UnmanagedType.IUnknown)
        /// </summary>
        [DispId(25)]
        object GLDisplayEvents
        {

            [MethodImplAttribute(MethodImplOptions.InternalCall)]

            [return: MarshalAs(UnmanagedType.IUnknown)]
            get;
        }
        
        /// <summary>
        /// DisplayEnabled - DISPID = 15
        /// GET Accessor
        /// Return Type: System.Boolean
        /// Returns: bool
        /// SET Accessor
        /// Parameter Name: pVal Type: bool
        /// Returns: void
        /// </summary>
        [DispId(15)]
        bool DisplayEnabled
        {

            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;

            [MethodImplAttribute(MethodImplOptions.InternalCall)]

            [param: In()]
            set;
        }
        
        /// <summary>
        /// CullingEnabled - DISPID = 29
        /// GET Accessor
        /// Return Type: System.Boolean
        /// Returns: bool
        /// SET Accessor
        /// Parameter Name: pVal Type: bool
        /// Returns: void
        /// </summary>
        [DispId(29)]
        bool CullingEnabled
        {

            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;

            [MethodImplAttribute(MethodImplOptions.InternalCall)]

            [param: In()]
            set;
        }
        
        /// <summary>
        /// StyleFallbackEnabled - DISPID = 30
        /// GET Accessor
        /// Return Type: System.Boolean
        /// Returns: bool
        /// SET Accessor
        /// Parameter Name: pVal Type: bool
        /// Returns: void
        /// </summary>
        [DispId(30)]
        bool StyleFallbackEnabled
        {

            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;

            [MethodImplAttribute(MethodImplOptions.InternalCall)]

            [param: In()]
            set;
        }
        
        /// <summary>
        /// SharpnessLevelCount - DISPID = 27
        /// GET Accessor
        /// Return Type: int
        /// Returns: int
        /// </summary>
        [DispId(27)]
        int SharpnessLevelCount
        {

            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// SharpnessLevel - DISPID = 26
        /// GET Accessor
        /// Return Type: int
        /// Returns: int
        /// SET Accessor
        /// Parameter Name: pVal Type: int
        /// Returns: void
        /// </summary>
        [DispId(26)]
        int SharpnessLevel
        {

            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;

            [MethodImplAttribute(MethodImplOptions.InternalCall)]

            [param: In()]
            set;
        }
        
        /// <summary>
        /// StereoEnabled - DISPID = 16
        /// GET Accessor
        /// Return Type: System.Boolean
        /// Returns: bool
        /// SET Accessor
        /// Parameter Name: Value Type: bool
        /// Returns: void
        /// </summary>
        [DispId(16)]
        bool StereoEnabled
        {

            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;

            [MethodImplAttribute(MethodImplOptions.InternalCall)]

            [param: In()]
            set;
        }
        
        /// <summary>
        /// StereoAngle - DISPID = 17
        /// GET Accessor
        /// Return Type: System.Double
        /// Returns: double
        /// SET Accessor
        /// Parameter Name: pVal Type: double
        /// Returns: void
        /// </summary>
        [DispId(17)]
        double StereoAngle
        {

            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;

            [MethodImplAttribute(MethodImplOptions.InternalCall)]

            [param: In()]
            set;
        }
        
        /// <summary>
        /// StereoDeviation - DISPID = 18
        /// GET Accessor
        /// Return Type: System.Double
        /// Returns: double
        /// SET Accessor
        /// Parameter Name: pVal Type: double
        /// Returns: void
        /// </summary>
        [DispId(18)]
        double StereoDeviation
        {

            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;

            [MethodImplAttribute(MethodImplOptions.InternalCall)]

            [param: In()]
            set;
        }
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void TransformModelToDC([In()] double ModelX, [In()] double ModelY, [In()] double ModelZ, out int DeviceX, out int @DeviceY);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void TransformDCToModel([In()] int DeviceX, [In()] int @DeviceY, out double ModelX, out double ModelY, out double ModelZ);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void TransformModelToView([In()] double ModelX, [In()] double ModelY, [In()] double ModelZ, out double ViewX, out double ViewY, out double ViewZ);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void TransformViewToModel([In()] double ViewX, [In()] double ViewY, [In()] double ViewZ, out double ModelX, out double ModelY, out double ModelZ);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void TransformGLProjectionToView([In()] double GLX, [In()] double GLY, [In()] double GLlZ, out double ViewX, out double ViewY, out double ViewZ);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void TransformViewToGLProjection([In()] double ViewX, [In()] double ViewY, [In()] double ViewZ, out double GLX, out double GLY, out double GLZ);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void GetCounter([In()] int Type, [In()] bool bReset, out double dCounter);
        
        /// <summary>
        /// GDIBufferModified - DISPID = 36
        /// GET Accessor
        /// Return Type: System.Boolean
        /// Returns: bool
        /// SET Accessor
        /// Parameter Name: pVal Type: bool
        /// Returns: void
        /// </summary>
        [DispId(36)]
        bool GDIBufferModified
        {

            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;

            [MethodImplAttribute(MethodImplOptions.InternalCall)]

            [param: In()]
            set;
        }
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void SaveAsImage([In(), MarshalAs(UnmanagedType.BStr)] string Filename, [Optional(), In(), MarshalAs(UnmanagedType.Struct)] object Width, [Optional(), In(), MarshalAs(UnmanagedType.Struct)] object Height, [Optional(), In(), MarshalAs(UnmanagedType.Struct)] object AltViewStyle, [Optional(), In(), MarshalAs(UnmanagedType.Struct)] object Resolution, [Optional(), In(), MarshalAs(UnmanagedType.Struct)] object ColorDepth, [Optional(), In()] SeImageQualityType ImageQuality, [Optional(), In()] bool Invert);
        
        /// <summary>
        /// ViewStyle - DISPID = 38
        /// GET Accessor
        /// Return Type: object
        /// Returns: IDispatch(MarshalAs UnmanagedType.IDispatch)
        /// SET Accessor
        /// Parameter Name: pVal Type: object
        /// Returns: void
        /// </summary>
        [DispId(38)]
        object ViewStyle
        {

            [MethodImplAttribute(MethodImplOptions.InternalCall)]

            [return: MarshalAs(UnmanagedType.IDispatch)]
            get;

            [MethodImplAttribute(MethodImplOptions.InternalCall)]

            [param: In()]
            [param: MarshalAs(UnmanagedType.IDispatch)]
            set;
        }
        
        /// <summary>
        /// Style - DISPID = 39
        /// GET Accessor
        /// Return Type: string
        /// Returns: BStr(MarshalAs UnmanagedType.BStr)
        /// SET Accessor
        /// Parameter Name: pVal Type: string
        /// Returns: void
        /// </summary>
        [DispId(39)]
        string Style
        {

            [MethodImplAttribute(MethodImplOptions.InternalCall)]

            [return: MarshalAs(UnmanagedType.BStr)]
            get;

            [MethodImplAttribute(MethodImplOptions.InternalCall)]

            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        /// <param name="Mode">
        ///     <para>[in] Required object</para> 
        ///     <para>Type: object</para> 
        /// </param>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void SetRenderMode([In(), MarshalAs(UnmanagedType.Struct)] object Mode);
        
        /// <summary>
        /// RenderModeType - DISPID = 41
        /// GET Accessor
        /// Return Type: SeRenderModeType
        /// Returns: SeRenderModeType
        /// SET Accessor
        /// Parameter Name: pVal Type: SeRenderModeType
        /// Returns: void
        /// </summary>
        [DispId(41)]
        SeRenderModeType RenderModeType
        {

            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;

            [MethodImplAttribute(MethodImplOptions.InternalCall)]

            [param: In()]
            set;
        }
        
        /// <summary>
        /// SilhouettesEnabled - DISPID = 42
        /// GET Accessor
        /// Return Type: System.Boolean
        /// Returns: bool
        /// SET Accessor
        /// Parameter Name: pVal Type: bool
        /// Returns: void
        /// </summary>
        [DispId(42)]
        bool SilhouettesEnabled
        {

            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;

            [MethodImplAttribute(MethodImplOptions.InternalCall)]

            [param: In()]
            set;
        }
        
        /// <summary>
        /// SectionPlanesEnabled - DISPID = 43
        /// GET Accessor
        /// Return Type: System.Boolean
        /// Returns: bool
        /// SET Accessor
        /// Parameter Name: pVal Type: bool
        /// Returns: void
        /// </summary>
        [DispId(43)]
        bool SectionPlanesEnabled
        {

            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;

            [MethodImplAttribute(MethodImplOptions.InternalCall)]

            [param: In()]
            set;
        }
        
        /// <param name="FrontFaceStyle">
        ///     <para>[in] Required object&amp;</para> 
        ///     <para> (Optional)</para>
        ///     <para>Type: object</para> 
        /// </param>
        /// <param name="BackFaceStyle">
        ///     <para>[in] Required object&amp;</para> 
        ///     <para> (Optional)</para>
        ///     <para>Type: object</para> 
        /// </param>
        /// <param name="Monument">
        ///     <para>[in] Required object&amp;</para> 
        ///     <para> (Optional)</para>
        ///     <para>Type: object</para> 
        /// </param>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void SetDisplayDepths([In()] double dFront, [In()] double dBack, [Optional(), In(), MarshalAs(UnmanagedType.Struct)] ref object FrontFaceStyle, [Optional(), In(), MarshalAs(UnmanagedType.Struct)] ref object BackFaceStyle, [Optional(), In(), MarshalAs(UnmanagedType.Struct)] ref object Monument);
        
        /// <param name="FrontFaceStyle">
        ///     <para>[out] Required object&amp;</para> 
        ///     <para> (Optional)</para>
        ///     <para>Type: object</para> 
        /// </param>
        /// <param name="BackFaceStyle">
        ///     <para>[out] Required object&amp;</para> 
        ///     <para> (Optional)</para>
        ///     <para>Type: object</para> 
        /// </param>
        /// <param name="Monument">
        ///     <para>[out] Required object&amp;</para> 
        ///     <para> (Optional)</para>
        ///     <para>Type: object</para> 
        /// </param>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void GetDisplayDepths(out double pdFront, out double pdBack, [Optional(), MarshalAs(UnmanagedType.Struct)] out object FrontFaceStyle, [Optional(), MarshalAs(UnmanagedType.Struct)] out object BackFaceStyle, [Optional(), MarshalAs(UnmanagedType.Struct)] out object Monument);
        
        /// <param name="Positions">
        ///     <para>[in] Required object&amp;</para> 
        ///     <para> (Optional)</para>
        ///     <para>Type: object</para> 
        /// </param>
        /// <param name="Normals">
        ///     <para>[in] Required object&amp;</para> 
        ///     <para> (Optional)</para>
        ///     <para>Type: object</para> 
        /// </param>
        /// <param name="FaceStyles">
        ///     <para>[in] Required object&amp;</para> 
        ///     <para> (Optional)</para>
        ///     <para>Type: object</para> 
        /// </param>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void SetSectionPlanes([In()] int nPlanes, [Optional(), In(), MarshalAs(UnmanagedType.Struct)] ref object Positions, [Optional(), In(), MarshalAs(UnmanagedType.Struct)] ref object Normals, [Optional(), In(), MarshalAs(UnmanagedType.Struct)] ref object FaceStyles);
        
        /// <param name="Positions">
        ///     <para>[out] Required object&amp;</para> 
        ///     <para> (Optional)</para>
        ///     <para>Type: object</para> 
        /// </param>
        /// <param name="Normals">
        ///     <para>[out] Required object&amp;</para> 
        ///     <para> (Optional)</para>
        ///     <para>Type: object</para> 
        /// </param>
        /// <param name="FaceStyles">
        ///     <para>[out] Required object&amp;</para> 
        ///     <para> (Optional)</para>
        ///     <para>Type: object</para> 
        /// </param>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void GetSectionPlanes(out int pnPlanes, [Optional(), MarshalAs(UnmanagedType.Struct)] out object Positions, [Optional(), MarshalAs(UnmanagedType.Struct)] out object Normals, [Optional(), MarshalAs(UnmanagedType.Struct)] out object FaceStyles);
        
        /// <param name="AttributeData">
        ///     <para>[in] Required object</para> 
        ///     <para>Type: object</para> 
        /// </param>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void SetAttribute([In()] int Attribute, [In(), MarshalAs(UnmanagedType.Struct)] object AttributeData);
        
        /// <param name="AttributeData">
        ///     <para>[out] Required object&amp;</para> 
        ///     <para>Type: object</para> 
        /// </param>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void GetAttribute([In()] int Attribute, [MarshalAs(UnmanagedType.Struct)] out object AttributeData);
    }
    #pragma warning restore 1591
}
