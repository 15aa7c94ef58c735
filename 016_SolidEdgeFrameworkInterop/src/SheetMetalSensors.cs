namespace SolidEdge.Framework.Interop
{
    using System;
    using System.ComponentModel;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Security;
    using System.Runtime.Versioning;
    
    
    /// <summary>
    /// Contains all SheetMetalSensor objects for the SheetMetalDocument.
    /// </summary>
    [ComImport()]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [Guid("ACDAC91E-C5F0-11D3-A98B-00C04F79B2B4")]
    [TypeLibType(((short)(4096)))]
    [DefaultMemberAttribute("Item")]
    public interface SheetMetalSensors
    {
        
        /// <summary>
        /// Gets the number of SheetMetalSensor objects in the SheetMetalSensors collection.
        /// </summary>
        [DispId(5)]
        int Count
        {
            // The DispId on the accessor must equal the one on the property (5). Calls go through
            // IDispatch by this id, so a mismatch would send the call to a different member.
            [DispId(5)]
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// DispId 0 makes Item the default member, matching DefaultMemberAttribute("Item"), so
        /// late-bound callers can index the collection directly. Index is marshaled as a VARIANT,
        /// so any value a VARIANT can carry is passed through unchanged; which kinds are accepted
        /// is decided by the application. The result comes back as a bare IDispatch object and must
        /// be cast or late-bound by the caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object Item([In()] [MarshalAs(UnmanagedType.Struct)] object Index);
        
        /// <summary>
        /// DispId -4 is the standard COM id for a collection's enumerator, and it lets foreach walk
        /// the sensors. Flag value 65 is restricted (1) plus hidden (64), so the member is kept out
        /// of browsers while still reachable. The custom marshaler turns the returned IEnumVARIANT
        /// into a .NET IEnumerator. Its assembly name, version and token string must stay exactly
        /// as written, or the marshaler cannot be loaded when GetEnumerator is called.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(65)))]
        [DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler" +
            ", CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f" +
            "11d50a3a")]
        System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// Gets the Application object.
        /// </summary>
        [DispId(3)]
        object Application
        {
            // The result is typed as object and marshaled as IDispatch, so callers get a
            // late-bound reference and must cast it themselves. The accessor's DispId (3) has to
            // stay the same as the property's.
            [DispId(3)]
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.IDispatch)]
            get;
        }
        
        /// <summary>
        /// Gets the parent object of this collection.
        /// </summary>
        [DispId(4)]
        object Parent
        {
            // Parent is also returned as a bare IDispatch. The accessor's DispId (4) must match
            // the property's, because dispatch calls are routed by this number and not by name.
            [DispId(4)]
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.IDispatch)]
            get;
        }
        
        /// <summary>
        /// <para>Adds a new sheet metal variable sensor to the collection and returns it. Note: The Content property of all sensors added with this method will return an array object of 12 Long values. When the Threshold becomes too large or small, the Content[0] property will record 0x20000001 or 0x10000001 respectively.</para>
        /// </summary>
        /// <param name="variable">Specifies the desired variable.</param>
        /// <param name="Name">Relevant to document.</param>
        /// <param name="Description">User-defined description.</param>
        /// <param name="LowerRange">The lowest value this sensor will gage.</param>
        /// <param name="UpperRange">The highest value this sensor will gage.</param>
        /// <param name="MinimumThreshold">The minimum allowable reading for this sensor. If the reading is below this, the sensor triggers.</param>
        /// <param name="MaximumThreshold">The maximum allowable reading for this sensor. If the reading is above this, the sensor triggers.</param>
        /// <param name="Operator">Operator enumeration. May be seSensorOperatorAND, seSensorOperatorOR, or seSensorOperatorXOR</param>
        /// <param name="DisplayType">Display type enumeration. May be seSensorDisplayPassFail, seSensorDisplayThreshold, or seSensorDisplayValue</param>
        /// <param name="UpdateMechanism">Update mechanism enumeration. May be seSensorUpdateInBackground or seSensorUpdateAlways</param>
        /// <returns>A SheetMetalSensor that specifies the new sensor.</returns>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(21)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object AddVariableSensor([In()] [MarshalAs(UnmanagedType.IDispatch)] object variable, [In()] [MarshalAs(UnmanagedType.BStr)] string Name, [In()] [MarshalAs(UnmanagedType.BStr)] string Description, [In()] double LowerRange, [In()] double UpperRange, [In()] double MinimumThreshold, [In()] double MaximumThreshold, [In()] SensorOperatorConstants Operator, [In()] SensorDisplayTypeConstants DisplayType, [In()] SensorUpdateMechanismConstants UpdateMechanism);
        
        /// <summary>
        /// <para>Adds a new sheet metal minimum distance sensor to the collection and returns it.</para>
        /// </summary>
        /// <param name="Element1">A face, edge, or vertex object in the first element.</param>
        /// <param name="Element2">A face, edge, or vertex object in the second element.</param>
        /// <param name="Name">Relevant to document.</param>
        /// <param name="Description">User-defined description.</param>
        /// <param name="LowerRange">The lowest value this sensor will gage.</param>
        /// <param name="UpperRange">The highest value this sensor will gage.</param>
        /// <param name="MinimumThreshold">The minimum allowable reading for this sensor. If the reading is below this, the sensor triggers.</param>
        /// <param name="MaximumThreshold">The maximum allowable reading for this sensor. If the reading is above this, the sensor triggers.</param>
        /// <param name="Operator">Operator enumeration. May be seSensorOperatorAND, seSensorOperatorOR, or seSensorOperatorXOR</param>
        /// <param name="DisplayType">Display type enumeration. May be seSensorDisplayPassFail, seSensorDisplayThreshold, or seSensorDisplayValue</param>
        /// <param name="UpdateMechanism">Update mechanism enumeration. May be seSensorUpdateInBackground or seSensorUpdateAlways</param>
        /// <returns>A SheetMetalSensor that specifies the new sensor.</returns>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(22)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object AddMinimumDistanceSensor([In()] [MarshalAs(UnmanagedType.IDispatch)] object Element1, [In()] [MarshalAs(UnmanagedType.IDispatch)] object Element2, [In()] [MarshalAs(UnmanagedType.BStr)] string Name, [In()] [MarshalAs(UnmanagedType.BStr)] string Description, [In()] double LowerRange, [In()] double UpperRange, [In()] double MinimumThreshold, [In()] double MaximumThreshold, [In()] SensorOperatorConstants Operator, [In()] SensorDisplayTypeConstants DisplayType, [In()] SensorUpdateMechanismConstants UpdateMechanism);
        
        /// <summary>
        /// <para>Adds a new sheet metal sheet metal checker sensor to the collection and returns it.</para>
        /// </summary>
        /// <param name="LeftFeatureType">Sheet metal feature enumeration. May be seSheetMetalSensorContourFlange, seSheetMetalSensorCornerSeam, seSheetMetalSensorLouverOrEmboss, seSheetMetalSensorExtrudedCutout, seSheetMetalSensorRip, seSheetMetalSensorBead, or seSheetMetalSensorCloseCorner</param>
        /// <param name="RightFeatureType">Sheet metal feature enumeration. May be seSheetMetalSensorContourFlange, seSheetMetalSensorCornerSeam, seSheetMetalSensorLouverOrEmboss, seSheetMetalSensorExtrudedCutout, seSheetMetalSensorRip, seSheetMetalSensorBead, or seSheetMetalSensorCloseCorner</param>
        /// <param name="Name">Relevant to document.</param>
        /// <param name="Description">User-defined description.</param>
        /// <param name="Threshold">The maximum allowable reading for this sensor. If the reading is above this, the sensor triggers.</param>
        /// <param name="UpdateMechanism">Update mechanism enumeration. May be seSensorUpdateInBackground or seSensorUpdateAlways</param>
        /// <param name="Element">A face, edge, or vertex object in the first element.</param>
        /// <returns>A SheetMetalSensor that specifies the new sensor.</returns>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(23)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object AddSheetMetalCheckerSensor([In()] SheetMetalSensorFeatureTypeConstants LeftFeatureType, [In()] SheetMetalSensorFeatureTypeConstants RightFeatureType, [In()] [MarshalAs(UnmanagedType.BStr)] string Name, [In()] [MarshalAs(UnmanagedType.BStr)] string Description, [In()] double Threshold, [In()] SensorUpdateMechanismConstants UpdateMechanism, [In()] [Optional()] [MarshalAs(UnmanagedType.Struct)] ref object Element);
        
        /// <summary>
        /// <para>Adds a new sheet metal surface area sensor to the collection and returns it. The surface must be selected before calling this method.</para>
        /// </summary>
        /// <param name="iSensorType">Area type enumeration. May be seSurfaceAreaSensorArea, seSurfaceAreaSensorResidual, or seSurfaceAreaSensorNeutral</param>
        /// <param name="iSelectionType">Selection type enumeration. May be seSurfaceAreaSensorBend or seSurfaceAreaSensorFace</param>
        /// <param name="Name">Relevant to document.</param>
        /// <param name="Description">User-defined description.</param>
        /// <param name="LowerRange">The lowest value this sensor will gage.</param>
        /// <param name="UpperRange">The highest value this sensor will gage.</param>
        /// <param name="MinimumThreshold">The minimum allowable reading for this sensor. If the reading is below this, the sensor triggers.</param>
        /// <param name="MaximumThreshold">The maximum allowable reading for this sensor. If the reading is above this, the sensor triggers.</param>
        /// <param name="Operator">Operator enumeration. May be seSensorOperatorAND, seSensorOperatorOR, or seSensorOperatorXOR</param>
        /// <param name="DisplayType">Display type enumeration. May be seSensorDisplayPassFail, seSensorDisplayThreshold, or seSensorDisplayValue</param>
        /// <param name="UpdateMechanism">Update mechanism enumeration. May be seSensorUpdateInBackground or seSensorUpdateAlways</param>
        /// <param name="Element">Output the added sensor.</param>
        /// <returns>A SheetMetalSensor that specifies the new sensor.</returns>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(24)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object AddSurfaceAreaSensor([In()] SurfaceAreaSensorAreaTypeConstants iSensorType, [In()] SurfaceAreaSensorSelectionTypeConstants iSelectionType, [In()] [MarshalAs(UnmanagedType.BStr)] string Name, [In()] [MarshalAs(UnmanagedType.BStr)] string Description, [In()] double LowerRange, [In()] double UpperRange, [In()] double MinimumThreshold, [In()] double MaximumThreshold, [In()] SensorOperatorConstants Operator, [In()] SensorDisplayTypeConstants DisplayType, [In()] SensorUpdateMechanismConstants UpdateMechanism, [In()] [MarshalAs(UnmanagedType.Struct)] ref object Element);
    }
    
    /// <summary>
    /// Specifies from which short cut menu.
    /// </summary>
    public enum ShortCutMenuContextConstants
    {
        
        /// <summary>
        /// short cut menu in Graphic-Locate mode.
        /// </summary>
        seShortCutForGraphicLocate = 1,
        
        /// <summary>
        /// Short cut menu in view.
        /// </summary>
        seShortCutForView = 2,
        
        /// <summary>
        /// Short cut menu in Path Finder.
        /// </summary>
        seShortCutForFeaturePathFinder = 3,
        
        /// <summary>
        /// Short cut menu in Path Finder (document).
        /// </summary>
        seShortCutForFeaturePathFinderDocument = 4,
    }
    
    /// <summary>
    /// Specifies the command values that can be called using OLEXecCmd on the command window or by other modules to invoke a Solid Edge command.
    /// </summary>
    public enum SolidEdgeCommandConstants
    {
        
        /// <summary>
        /// Invoke Part Command (From Assembly).
        /// </summary>
        seAssemblyPlacePartCommand = 32791,
        
        /// <summary>
        /// Invoke "Select" command (From Part).
        /// </summary>
        sePartSelectCommand = 45000,
        
        /// <summary>
        /// Invoke Part Command (From Part).
        /// </summary>
        sePartInsertPartCommand = 40254,
        
        /// <summary>
        /// Invoke "Select" command (From Sheet Metal).
        /// </summary>
        seSheetMetalSelectCommand = 45000,
        
        /// <summary>
        /// Invoke "Select" command (From Assembly).
        /// </summary>
        seAssemblySelectCommand = 57082,
        
        /// <summary>
        /// Invoke "Select" command (From Draft).
        /// </summary>
        seDraftSelectCommand = 57082,
    }
}
