/*
 * Declares two COM interfaces through which .NET code reads and grows the sensor collections of a
 * host modeling application; every call is forwarded to the COM object behind the interface. Both
 * interfaces bind by vtable slot, so the order of members must match the COM layout exactly.
 * Callers read Count, fetch entries with Item or enumerate them, and create new sensors with the
 * Add methods, each of which returns the new sensor as an IDispatch object. The sheet metal
 * interface repeats the general one and adds a checker sensor method ahead of the surface area
 * method.
 */
namespace SolidEdge.Framework.Interop
{
    using System;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Collections;

    /// <summary>
    /// TypeLibType 16 marks the interface hidden in the type library. Since it derives from
    /// IUnknown, a call goes to a fixed vtable slot, so reordering, inserting or removing a member
    /// shifts every later call onto the wrong native method.
    /// </summary>
    [ComImport, TypeLibType((short) 16), Guid("E3F0B476-B19C-11D3-B960-0004AC969177"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), DefaultMember("Item")]
    public interface _ISensorsAuto
    {
        [DispId(5)]
        int Count { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// Index is passed as a VARIANT, so any value the COM side accepts can be given, and the
        /// entry comes back as a late-bound IDispatch object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IDispatch)]
        object Item([In, MarshalAs(UnmanagedType.Struct)] object Index);
        /// <summary>
        /// The custom marshaler wraps the COM enumerator returned here as a .NET IEnumerator, which
        /// lets foreach walk the collection. TypeLibFunc 65 combines the restricted and hidden
        /// flags.
        /// </summary>
        [TypeLibFunc((short) 65), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();
        /// <summary>
        /// Calls through this interface use vtable slots, so this dispatch id and the others here
        /// take no part in them.
        /// </summary>
        [DispId(3)]
        object Application { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IDispatch)] get; }
        [DispId(4)]
        object Parent { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IDispatch)] get; }
        /// <summary>
        /// Strings go to COM as BSTRs, and the three enum values go as their integer values. The
        /// range and threshold doubles are passed on unchecked.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IDispatch)]
        object AddVariableSensor([In, MarshalAs(UnmanagedType.IDispatch)] object variable, [In, MarshalAs(UnmanagedType.BStr)] string Name, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In] double LowerRange, [In] double UpperRange, [In] double MinimumThreshold, [In] double MaximumThreshold, [In] SensorOperatorConstants Operator, [In] SensorDisplayTypeConstants DisplayType, [In] SensorUpdateMechanismConstants UpdateMechanism);
        [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IDispatch)]
        object AddMinimumDistanceSensor([In, MarshalAs(UnmanagedType.IDispatch)] object Element1, [In, MarshalAs(UnmanagedType.IDispatch)] object Element2, [In, MarshalAs(UnmanagedType.BStr)] string Name, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In] double LowerRange, [In] double UpperRange, [In] double MinimumThreshold, [In] double MaximumThreshold, [In] SensorOperatorConstants Operator, [In] SensorDisplayTypeConstants DisplayType, [In] SensorUpdateMechanismConstants UpdateMechanism);
        /// <summary>
        /// Element is a by-ref VARIANT that must be supplied, so a C# caller has to pass a
        /// variable, not a literal.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IDispatch)]
        object AddSurfaceAreaSensor([In] SurfaceAreaSensorAreaTypeConstants iSensorType, [In] SurfaceAreaSensorSelectionTypeConstants iSelectionType, [In, MarshalAs(UnmanagedType.BStr)] string Name, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In] double LowerRange, [In] double UpperRange, [In] double MinimumThreshold, [In] double MaximumThreshold, [In] SensorOperatorConstants Operator, [In] SensorDisplayTypeConstants DisplayType, [In] SensorUpdateMechanismConstants UpdateMechanism, [In, MarshalAs(UnmanagedType.Struct)] ref object Element);
    }

    /// <summary>
    /// Uses the same hidden, IUnknown-based layout as the general interface, under a different
    /// GUID, and exposes Item as the default member.
    /// </summary>
    [ComImport, TypeLibType((short) 16), Guid("ACDAC91F-C5F0-11D3-A98B-00C04F79B2B4"), DefaultMember("Item"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface _ISheetMetalSensorsAuto
    {
        [DispId(5)]
        int Count { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IDispatch)]
        object Item([In, MarshalAs(UnmanagedType.Struct)] object Index);
        [TypeLibFunc((short) 65), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();
        [DispId(3)]
        object Application { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IDispatch)] get; }
        [DispId(4)]
        object Parent { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IDispatch)] get; }
        [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IDispatch)]
        object AddVariableSensor([In, MarshalAs(UnmanagedType.IDispatch)] object variable, [In, MarshalAs(UnmanagedType.BStr)] string Name, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In] double LowerRange, [In] double UpperRange, [In] double MinimumThreshold, [In] double MaximumThreshold, [In] SensorOperatorConstants Operator, [In] SensorDisplayTypeConstants DisplayType, [In] SensorUpdateMechanismConstants UpdateMechanism);
        [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IDispatch)]
        object AddMinimumDistanceSensor([In, MarshalAs(UnmanagedType.IDispatch)] object Element1, [In, MarshalAs(UnmanagedType.IDispatch)] object Element2, [In, MarshalAs(UnmanagedType.BStr)] string Name, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In] double LowerRange, [In] double UpperRange, [In] double MinimumThreshold, [In] double MaximumThreshold, [In] SensorOperatorConstants Operator, [In] SensorDisplayTypeConstants DisplayType, [In] SensorUpdateMechanismConstants UpdateMechanism);
        /// <summary>
        /// Takes one Threshold instead of the ranges, operator and display type that the other Add
        /// methods use. Element is optional, so a caller may leave it out.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IDispatch)]
        object AddSheetMetalCheckerSensor([In] SheetMetalSensorFeatureTypeConstants LeftFeatureType, [In] SheetMetalSensorFeatureTypeConstants RightFeatureType, [In, MarshalAs(UnmanagedType.BStr)] string Name, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In] double Threshold, [In] SensorUpdateMechanismConstants UpdateMechanism, [Optional, In, MarshalAs(UnmanagedType.Struct)] ref object Element);
        /// <summary>
        /// Sits one slot later than the matching method of the general interface because the
        /// checker method comes before it, so it cannot be called through a reference cast to the
        /// other interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IDispatch)]
        object AddSurfaceAreaSensor([In] SurfaceAreaSensorAreaTypeConstants iSensorType, [In] SurfaceAreaSensorSelectionTypeConstants iSelectionType, [In, MarshalAs(UnmanagedType.BStr)] string Name, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In] double LowerRange, [In] double UpperRange, [In] double MinimumThreshold, [In] double MaximumThreshold, [In] SensorOperatorConstants Operator, [In] SensorDisplayTypeConstants DisplayType, [In] SensorUpdateMechanismConstants UpdateMechanism, [In, MarshalAs(UnmanagedType.Struct)] ref object Element);
    }
}
