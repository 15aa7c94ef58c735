namespace SolidEdge.Framework.Interop
{

    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The DispatchInterface View API wrapper class
    /// </summary>
    [ComImport, Guid("45BAE7F1-B014-11d0-98E4-08003616CE02"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface View
    {
        /// <summary>
        /// Resets the view to fit model.
        /// public void Fit(void)
        /// </summary>
        [DispId(0x00000001)]	//DISPID_VIEW_FIT
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void Fit();

        /// <summary>
        /// Return the window object associated with the view.
        /// public Window Window { get; }
        /// </summary>
        [DispId(0x00000002)]	//DISPID_VIEW_WINDOW
        Window Window { [DispId(0x00000002), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// Transform matrix from model space to device context.
        /// public void ModelToDC(ref double[] Matrix)
        /// </summary>
        [DispId(0x00000003)]	//DISPID_VIEW_MODELTODC
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void ModelToDC([In, Out] ref double[] Matrix);

        /// <summary>
        /// Provides the transformation matrix between the view's model space and view state projections.
        /// public void ModelToView(ref double[] Matrix)
        /// </summary>
        [DispId(0x00000004)]	//DISPID_VIEW_MODELTOVIEW
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void ModelToView([In, Out] ref double[] Matrix);

        /// <summary>
        /// Provides the transformation matrix between the view and GL projection space.
        /// public void ViewToGLProjection(ref double[] Matrix)
        /// </summary>
        [DispId(0x00000005)]	//DISPID_VIEW_VIEWTOGLPROJECTION
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void ViewToGLProjection([In, Out] ref double[] Matrix);

        /// <summary>
        /// Updates an application with the latest drawing changes.
        /// public void Update(void)
        /// </summary>
        [DispId(0x00000006)]	//DISPID_VIEW_UPDATE
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void Update();

        /// <summary>
        /// Shows the DC being rendered in the DC window.
        /// public void ShowDrawDC()
        /// </summary>
        [DispId(0x00000007)]	//DISPID_VIEW_SHOWDRAWDC
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void ShowDrawDC();

        /// <summary>
        /// Swaps OpenGL buffers to force display of current drawn buffer.
        /// Must use this method instead of default swap buffer command.
        /// public void SwapBuffers()
        /// </summary>
        [DispId(0x0000001c)]	//DISPID_VIEW_SWAPBUFFERS
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void SwapBuffers();

        /// <summary>
        /// Device context of draw surface.
        /// public int DrawDC { get; }
        /// </summary>
        [DispId(0x00000008)]	//DISPID_VIEW_DRAWDC
        int DrawDC { [DispId(0x00000008), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

        /// <summary>
        /// Returns the View's current camera information including eye, target and up locations as well as perspective.
        /// Perspective and Scale
        /// When perspective is true, ScaleOrAngle is the perspective angle.
        /// When perspective is false and scale is 1.0, the effect of zooming "in" is accomplished by moving the camera away from the target and the effect of zooming "out" is accomplished by moving the camera toward the target.
        /// When perspective is false and scale is 0.5, the effect of zooming "in" (i.e. doubling the current magnification) is accomplished by dividing the current dolly by 1.0.
        /// The effect of zooming "out" (i.e. cutting the current magnification in half) is accomplished by doubling the current dolly.
        /// public void GetCamera(out double EyeX, out double EyeY, out double EyeZ, out double TargetX, out double TargetY, out double TargetZ, out double UpX, out double UpY, out double UpZ, out bool Perspective, out double ScaleOrAngle)
        /// </summary>
        [DispId(0x00000009)]	//DISPID_VIEW_GETCAMERA
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void GetCamera(out double EyeX, out double EyeY, out double EyeZ, out double TargetX, out double TargetY, out double TargetZ, out double UpX, out double UpY, out double UpZ, out bool Perspective, out double ScaleOrAngle);

        /// <summary>
        /// Notification to start dynamics on the view.
        /// public void BeginCameraDynamics()
        /// </summary>
        [DispId(0x0000000a)]	//DISPID_VIEW_BEGINCAMERADYNAMICS
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void BeginCameraDynamics();

        /// <summary>
        /// Set new camera information for the view. Parameters same as described above for the get call.
        /// EyeX, EyeY, EyeZ coordinates for the View eye.
        /// TargetX, TargetY, TargetZ coordinates of the target location for the view.
        /// UpX, UpY, UpZ distance anlong x,y and z axses (in model space) that the up location is from the target. Can be used to define a Z axis rotation.
        /// Perspective true indicates projection is to be perspective mode. False indicates projection is to be orthographic mode.
        /// ScaleOrAngle scale factor to modify the adjusted extents (if orthographic mode is being set) or angle in degrees (if perspective mode is being set).
        /// The allowed angle is limited to (0, 180]
        /// public void SetCamera(double EyeX, double EyeY, double EyeZ, double TargetX, double TargetY, double TargetZ, double UpX, double UpY, double UpZ, bool Perspective, double ScaleOrAngle)
        /// </summary>
        [DispId(0x0000000b)]	//DISPID_VIEW_SETCAMERA
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void SetCamera([In] double EyeX, [In] double EyeY, [In] double EyeZ, [In] double TargetX, [In] double TargetY, [In] double TargetZ, [In] double UpX, [In] double UpY, [In] double UpZ, [In] bool Perspective, [In] double ScaleOrAngle);

        /// <summary>
        /// End the view dynamics.
        /// public void EndCameraDynamics(void)
        /// </summary>
        [DispId(0x0000000c)]	//DISPID_VIEW_ENDCAMERADYNAMICS
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void EndCameraDynamics();

        /// <summary>
        /// Rotate the view around its target by Angle degrees. Positive rotation is counter clockwise about the axis defined by the (CenterX, CenterY, CenterZ) and (AxisX, AxisY, AxisZ).
        /// Can used for roll, pitch, and yaw.
        /// public void RotateCamera(double Angle, double CenterX, double CenterY, double CenterZ, double AxisX, double AxisY, double AxisZ)
        /// </summary>
        [DispId(0x0000001f)]	//DISPID_VIEW_ROTATECAMERA
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void RotateCamera([In] double Angle, [In] double CenterX, [In] double CenterY, [In] double CenterZ, [In] double AxisX, [In] double AxisY, [In] double AxisZ);

        /// <summary>
        /// Pan the view.
        /// public void PanCamera(int dX, int dY)
        /// </summary>
        [DispId(0x00000020)]	//DISPID_VIEW_PANCAMERA
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void PanCamera([In] int dX, [In] int dY);

        /// <summary>
        /// Zoom the camera.
        /// public void ZoomCamera(double __MIDL_0010)
        /// </summary>
        [DispId(0x00000021)]	//DISPID_VIEW_ZOOMCAMERA
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void ZoomCamera([In] double __MIDL_0010);

        /// <summary>
        /// Orient the camera. Cmdtype options are 0=Pan, 1=Rotate, 2=Zoom.
        /// Concept is to indicate device positions that should be dynamically changing coordinates drive the camera in real time.
        /// public void OrientCamera(int cmdtype, int X1, int Y1, int X2, int Y2, int X3, int Y3)
        /// </summary>
        [DispId(0x00000022)]	//DISPID_VIEW_ORIENTCAMERA
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void OrientCamera([In] int cmdtype, [In] int X1, [In] int Y1, [In] int X2, [In] int Y2, [In] int X3, [In] int Y3);

        /// <summary>
        /// Provides an interface that provides asynchronous event notification of changes to the input event states.
        /// public object ViewEvents { get; }
        /// </summary>
        [DispId(0x0000000d)]	//DISPID_VIEW_VIEWEVENTS
        object ViewEvents { [DispId(0x0000000d), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.IUnknown)] get; }

        /// <summary>
        /// Returns the IViewDisplay event interface.
        /// public object DisplayEvents { get; }
        /// </summary>
        [DispId(0x0000000e)]	//DISPID_VIEW_DISPLAYEVENTS
        object DisplayEvents { [DispId(0x0000000e), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.IUnknown)] get; }

        /// <summary>
        /// Returns the IGLDisplayEvents event interface.
        /// public object GLDisplayEvents { get; }
        /// </summary>
        [DispId(0x00000019)]	//DISPID_VIEW_GLDISPLAYEVENTS
        object GLDisplayEvents { [DispId(0x00000019), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.IUnknown)] get; }

        /// <summary>
        /// Sets or shuts off the display. Useful for referenced drawing scenarios.
        /// public bool DisplayEnabled { get; set; }
        /// </summary>
        [DispId(0x0000000f)]	//DISPID_VIEW_DISPLAYENABLED
        bool DisplayEnabled { [DispId(0x0000000F), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [DispId(0x0000000F), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In] set; }

        /// <summary>
        /// Culling setting allows faster display so majority of correct environment can be seen from display.
        /// public bool CullingEnabled { get; set; }
        /// </summary>
        [DispId(0x0000001d)]	//DISPID_VIEW_CULLINGENABLED
        bool CullingEnabled { [DispId(0x0000001D), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [DispId(0x0000001D), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In] set; }

        /// <summary>
        /// Sets whether or not we wish to silently replace an unsupported style with one that is supported.
        /// public bool StyleFallbackEnabled { get; set; }
        /// </summary>
        [DispId(0x0000001e)]	//DISPID_VIEW_STYLEFALLBACKENABLED
        bool StyleFallbackEnabled { [DispId(0x0000001E), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [DispId(0x0000001E), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In] set; }

        /// <summary>
        /// Returns the number of different sharpness levels available.
        /// public int SharpnessLevelCount { get; }
        /// </summary>
        [DispId(0x0000001b)]	//DISPID_VIEW_SHARPNESSLEVELCOUNT
        int SharpnessLevelCount { [DispId(0x0000001B), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

        /// <summary>
        /// Sets or gets the currently set sharpness level.
        /// public int SharpnessLevel { get; set; }
        /// </summary>
        [DispId(0x0000001a)]	//DISPID_VIEW_SHARPNESSLEVEL
        int SharpnessLevel { [DispId(0x0000001A), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [DispId(0x0000001A), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In] set; }

        /// <summary>
        /// Sets or gets whether stereo is enabled.
        /// public bool StereoEnabled { get; set; }
        /// </summary>
        [DispId(0x00000010)]	//DISPID_VIEW_STEREOENABLED
        bool StereoEnabled { [DispId(0x00000010), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [DispId(0x00000010), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In] set; }

        /// <summary>
        /// Sets or gets the stereo angle.
        /// The view must be in perspective mode to set this property.
        /// public double StereoAngle { get; set; }
        /// </summary>
        [DispId(0x00000011)]	//DISPID_VIEW_STEREOANGLE
        double StereoAngle { [DispId(0x00000011), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [DispId(0x00000011), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In] set; }

        /// <summary>
        /// Sets or gets the stereo deviation.
        /// The view must be in perspective mode to set this property.
        /// public double StereoDeviation { get; set; }
        /// </summary>
        [DispId(0x00000012)]	//DISPID_VIEW_STEREODEVIATION
        double StereoDeviation { [DispId(0x00000012), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [DispId(0x00000012), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In] set; }

        /// <summary>
        /// Transforms a coordinate from Model Space to the View's device context space.
        /// public void TransformModelToDC(double ModelX, double ModelY, double ModelZ, out int DeviceX, out int DeviceY)
        /// </summary>
        [DispId(0x00000013)]	//DISPID_VIEW_TRANSFORMMODELTODC
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void TransformModelToDC([In] double ModelX, [In] double ModelY, [In] double ModelZ, out int DeviceX, out int DeviceY);

        /// <summary>
        /// Transforms a coordinate from Device to Model Space to the View's device context space.
        /// public void TransformDCToModel(int DeviceX, int DeviceY, out double ModelX, out double ModelY, out double ModelZ)
        /// </summary>
        [DispId(0x00000014)]	//DISPID_VIEW_TRANSFORMDCTOMODEL
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void TransformDCToModel([In] int DeviceX, [In] int DeviceY, out double ModelX, out double ModelY, out double ModelZ);

        /// <summary>
        /// Transforms a coordinate from Model to View Space.
        /// public void TransformModelToView(double ModelX, double ModelY, double ModelZ, out double ViewX, out double ViewY, out double ViewZ)
        /// </summary>
        [DispId(0x00000015)]	//DISPID_VIEW_TRANSFORMMODELTOVIEW
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void TransformModelToView([In] double ModelX, [In] double ModelY, [In] double ModelZ, out double ViewX, out double ViewY, out double ViewZ);

        /// <summary>
        /// Transforms a coordinate from View to Model Space.
        /// public void TransformViewToModel(double ViewX, double ViewY, double ViewZ, out double ModelX, out double ModelY, out double ModelZ)
        /// </summary>
        [DispId(0x00000016)]	//DISPID_VIEW_TRANSFORMVIEWTOMODEL
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void TransformViewToModel([In] double ViewX, [In] double ViewY, [In] double ViewZ, out double ModelX, out double ModelY, out double ModelZ);

        /// <summary>
        /// Transforms a coordinate from GLProjection to View Space.
        /// public void TransformGLProjectionToView(double GLX, double GLY, double GLlZ, out double ViewX, out double ViewY, out double ViewZ)
        /// </summary>
        [DispId(0x00000018)]	//DISPID_VIEW_TRANSFORMGLPROJECTIONTOVIEW
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void TransformGLProjectionToView([In] double GLX, [In] double GLY, [In] double GLlZ, out double ViewX, out double ViewY, out double ViewZ);

        /// <summary>
        /// Transforms a coordinate from View to GLProjection Space.
        /// public void TransformViewToGLProjection(double ViewX, double ViewY, double ViewZ, out double GLX, out double GLY, out double GLZ)
        /// </summary>
        [DispId(0x00000017)]	//DISPID_VIEW_TRANSFORMVIEWTOGLPROJECTION
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void TransformViewToGLProjection([In] double ViewX, [In] double ViewY, [In] double ViewZ, out double GLX, out double GLY, out double GLZ);

        /// <summary>
        /// Returns the value from the View counter.
        /// 0 = Total Elapsed Time
        /// 1 = Current Pass Elapsed Time
        /// 2 = Frames Per Second
        /// public void GetCounter(int Type, bool bReset, out double dCounter)
        /// </summary>
        [DispId(0x00000023)]	//DISPID_VIEW_GETCOUNTER
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void GetCounter([In] int Type, [In] bool bReset, out double dCounter);

        /// <summary>
        /// Indicates GDI buffer has been modified.
        /// When true, the graphic data has been updated and the graphic area needs to be updated.
        /// public bool GDIBufferModified { get; set; }
        /// </summary>
        [DispId(0x00000024)]	//DISPID_VIEW_GDIBUFFERMODIFIED
        bool GDIBufferModified { [DispId(0x00000024), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [DispId(0x00000024), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In] set; }

        /// <summary>
        /// Saves the current view to a bitmap file. If no height and width, the image is saved in the current view size.
        /// bstrFilename Name of file you wish to save to.
        /// pWidth       Width of image to save. Default is the same as the View.
        /// pHeight      Height of the image to save. Default is the same as the View.
        /// pAltViewStyle Alternate view style in which to save out the image. The default is no view style.
        /// pResolution  If -1, image is saved at the same resolution as the view. Otherwise, the set resolution is used.
        /// pColorDepth  Color depth of the saved image. The default is the same as the view.
        /// Invert       If True, the image is vertically inverted.
        /// ImageQuality The type of quality to be used when generating the image. Default is ISO_None.
        /// public void SaveAsImage(string Filename, optional object Width, optional object Height, optional object AltViewStyle, optional object Resolution, optional object ColorDepth, optional SeImageQualityType ImageQuality, optional bool Invert)
        /// </summary>
        [DispId(0x00000025)]	//DISPID_VIEW_SAVEASIMAGE
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void SaveAsImage([In, MarshalAs(UnmanagedType.BStr)] string Filename, [MarshalAs(UnmanagedType.Struct), In, Optional] object Width, [MarshalAs(UnmanagedType.Struct), In, Optional] object Height, [MarshalAs(UnmanagedType.Struct), In, Optional] object AltViewStyle, [MarshalAs(UnmanagedType.Struct), In, Optional] object Resolution, [MarshalAs(UnmanagedType.Struct), In, Optional] object ColorDepth, [In, Optional] SeImageQualityType ImageQuality, [In, Optional] bool Invert);

        /// <summary>
        /// Specifies the view styling.
        /// public object ViewStyle { get; set; }
        /// </summary>
        [DispId(0x00000026)]	//DISPID_VIEW_VIEWSTYLE
        object ViewStyle { [DispId(0x00000026), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.IDispatch)] get; [DispId(0x00000026), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.IDispatch)] set; }

        /// <summary>
        /// Specifies the view styling minus the new.
        /// public string Style { get; set; }
        /// </summary>
        [DispId(0x00000027)]	//DISPID_VIEW_STYLE
        string Style { [DispId(0x00000027), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x00000027), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// Sets the active rendering mode for the ViewStyle.
        /// Setting the Options will specify the options to apply to the selected rendering mode.
        /// public void SetRenderMode(object Mode)
        /// </summary>
        [DispId(0x00000028)]	//DISPID_VIEW_SETRENDERMODE
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void SetRenderMode([In, MarshalAs(UnmanagedType.Struct)] object Mode);

        /// <summary>
        /// Returns the active rendering mode for the ViewStyle.
        /// The Options will specify the options applied to the active rendering mode.
        /// public SeRenderModeType RenderModeType { get; set; }
        /// </summary>
        [DispId(0x00000029)]	//DISPID_VIEW_RENDERMODETYPE
        SeRenderModeType RenderModeType { [DispId(0x00000029), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [DispId(0x00000029), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In] set; }

        /// <summary>
        /// Sets or gets whether silhouettes are enabled.
        /// public bool SilhouettesEnabled { get; set; }
        /// </summary>
        [DispId(0x0000002a)]	//DISPID_VIEW_SILHOUETTESENABLED
        bool SilhouettesEnabled { [DispId(0x0000002A), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [DispId(0x0000002A), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In] set; }

        /// <summary>
        /// Sets or gets whether section planes are enabled.
        /// public bool SectionPlanesEnabled { get; set; }
        /// </summary>
        [DispId(0x0000002b)]	//DISPID_VIEW_SECTIONPLANESENABLED
        bool SectionPlanesEnabled { [DispId(0x0000002B), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [DispId(0x0000002B), MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In] set; }

        /// <summary>
        /// Specify the display depth limits.
        /// When FrontFaceStyle is NULL, the front limit will be enabled and will be cumulative with the world front limit.
        /// When BackFaceStyle is NULL, the back limit will be enabled and will be cumulative with the world back limit.
        /// Setting the monument to true will monument the current settings.
        /// public void SetDisplayDepths(double dFront, double dBack, optional ref object FrontFaceStyle, optional ref object BackFaceStyle, optional ref object Monument)
        /// </summary>
        [DispId(0x0000002c)]	//DISPID_VIEW_SETDISPLAYDEPTHS
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void SetDisplayDepths([In] double dFront, [In] double dBack, [MarshalAs(UnmanagedType.Struct), In, Optional] ref object FrontFaceStyle, [MarshalAs(UnmanagedType.Struct), In, Optional] ref object BackFaceStyle, [MarshalAs(UnmanagedType.Struct), In, Optional] ref object Monument);

        /// <summary>
        /// Returns display depths and related face styles if defined.
        /// public void GetDisplayDepths(out double pdFront, out double pdBack, optional out object FrontFaceStyle, optional out object BackFaceStyle, optional out object Monument)
        /// </summary>
        [DispId(0x0000002d)]	//DISPID_VIEW_GETDISPLAYDEPTHS
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void GetDisplayDepths(out double pdFront, out double pdBack, [MarshalAs(UnmanagedType.Struct), Optional] out object FrontFaceStyle, [MarshalAs(UnmanagedType.Struct), Optional] out object BackFaceStyle, [MarshalAs(UnmanagedType.Struct), Optional] out object Monument);

        /// <summary>
        /// Sets the section planes with the associated positions, normals, and face styles. The number of positions and normals must correspond to nPlanes.
        /// public void SetSectionPlanes(int nPlanes, optional ref object Positions, optional ref object Normals, optional ref object FaceStyles)
        /// </summary>
        [DispId(0x0000002e)]	//DISPID_VIEW_SETSECTIONPLANES
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void SetSectionPlanes([In] int nPlanes, [MarshalAs(UnmanagedType.Struct), In, Optional] ref object Positions, [MarshalAs(UnmanagedType.Struct), In, Optional] ref object Normals, [MarshalAs(UnmanagedType.Struct), In, Optional] ref object FaceStyles);

        /// <summary>
        /// Returns the section planes with the associated positions, normals, and face styles.
        /// public void GetSectionPlanes(out int pnPlanes, optional out object Positions, optional out object Normals, optional out object FaceStyles)
        /// </summary>
        [DispId(0x0000002f)]	//DISPID_VIEW_GETSECTIONPLANES
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void GetSectionPlanes(out int pnPlanes, [MarshalAs(UnmanagedType.Struct), Optional] out object Positions, [MarshalAs(UnmanagedType.Struct), Optional] out object Normals, [MarshalAs(UnmanagedType.Struct), Optional] out object FaceStyles);

        /// <summary>
        /// Sets the value associated with the attribute specified as the first parameter.
        /// public void SetAttribute(int Attribute, [MarshalAs(UnmanagedType.Struct)] object AttributeData)
        /// </summary>
        [DispId(0x00000030)]	//DISPID_VIEW_SETATTRIBUTE
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void SetAttribute([In] int Attribute, [In, MarshalAs(UnmanagedType.Struct)] object AttributeData);

        /// <summary>
        /// Returns the value associated with the attribute specified as the first parameter.
        /// public void GetAttribute(int Attribute, out object AttributeData)
        /// </summary>
        [DispId(0x00000031)]	//DISPID_VIEW_GETATTRIBUTE
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void GetAttribute([In] int Attribute, [MarshalAs(UnmanagedType.Struct)] out object AttributeData);
    }
}
