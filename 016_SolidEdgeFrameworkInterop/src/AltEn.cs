/*
 * Declares managed views of Solid Edge COM automation objects: a selection set, a single sensor, a
 * sensor collection, and the enumerations that sensor members take or return. Each interface is a
 * dispatch-only COM import, so a call is sent to the application by its DispId. The DispId
 * matters, not the method's position or its .NET name. A caller typically asks the Sensors
 * collection to add a sensor, casts the returned object to Sensor, then reads or adjusts its
 * ranges, thresholds and status. The collections expose a default Item member and an enumerator,
 * so they can be indexed or walked with foreach.
 */
namespace SolidEdge.Framework.Interop
{
	using System;
	using System.Reflection;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	
	
	/// <summary>
	/// Set of the currently selected objects.
	/// </summary>
	[ComImport()]
	[DefaultMember("Item")]
	[Guid("F9293970-4812-11CE-9647-0800367E0502")]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	[TypeLibType((short)4096)]
	public interface SelectSet
	{
		/// <summary>
		/// Typed as the Application interface and marshaled as an interface pointer, so the caller
		/// gets a usable reference without casting. Parent, by contrast, comes back as a plain
		/// object and must be cast.
		/// </summary>
		[DispId(1)]
		Application Application
		{
			[return: MarshalAs(UnmanagedType.Interface)]
			[DispId(1)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			get;
		}
		[DispId(2)]
		object Parent
		{
			[return: MarshalAs(UnmanagedType.IDispatch)]
			[DispId(2)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			get;
		}
		/// <summary>
		/// Count comes from the application on each read, so it reflects Add, Remove, RemoveAll and
		/// AddAll calls made since the last read.
		/// </summary>
		[DispId(3)]
		int Count
		{
			[DispId(3)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			get;
		}
		/// <summary>
		/// The argument crosses as an IDispatch pointer, so it should be an automation object
		/// obtained from the application. An arbitrary managed object may fail to marshal.
		/// </summary>
		[DispId(4)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void Add([In] [MarshalAs(UnmanagedType.IDispatch)] object Dispatch);
		/// <summary>
		/// Index is marshaled as a VARIANT, so any boxed value can be passed, for example an int
		/// position or a string. Which kinds the application accepts is decided on its side.
		/// </summary>
		[DispId(5)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void Remove([In] [MarshalAs(UnmanagedType.Struct)] object Index);
		[DispId(6)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void RemoveAll();
		/// <summary>
		/// DispId 0 is the COM default member and matches DefaultMember("Item") on the interface,
		/// so late-bound callers can index the set directly. The result is an untyped dispatch
		/// object that the caller casts to the interface it expects.
		/// </summary>
		[DispId(0)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		object Item([In] [MarshalAs(UnmanagedType.Struct)] object Index);
		/// <summary>
		/// DispId -4 is the standard new-enum slot. The custom marshaler wraps the returned COM
		/// enumerator in a .NET IEnumerator, which lets foreach walk the set through this pattern
		/// method.
		/// </summary>
		[DispId(-4)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		[TypeLibFunc((short)0x41)]
		System.Collections.IEnumerator GetEnumerator();
		/// <summary>
		/// Copy, Cut and Delete take no arguments, so they are dispatched against the set as it
		/// stands. Callers fill the set with Add or AddAll first.
		/// </summary>
		[DispId(7)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void Copy();
		[DispId(8)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void Cut();
		[DispId(9)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void Delete();
		[DispId(10)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void AddAll();
		/// <summary>
		/// The dispatched integer is returned as an ObjectType value. A number with no named
		/// constant still arrives, because C# enums may hold any value of their underlying type.
		/// </summary>
		[DispId(11)]
		ObjectType Type
		{
			[DispId(11)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			get;
		}
		[DispId(12)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void CopyProfile();
		[DispId(13)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void CutProfile();
	}

	/// <summary>
	/// Represents a sensor in a SolidEdge document.
	/// </summary>
	[ComImport()]
	[Guid("EFC0D740-ACBF-11D3-B960-0004AC969177")]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	[TypeLibType((short)4096)]
	public interface Sensor
	{
		/// <summary>
		/// Read-only here; the type is fixed by whichever Add method created the sensor. An
		/// unrecognised value still arrives as a SensorTypeConstants number rather than an error.
		/// </summary>
		[DispId(21)]
		SensorTypeConstants SensorType
		{
			[DispId(21)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			get;
		}
		/// <summary>
		/// Read-only. It is one of the three SensorStatusConstants values when the application
		/// returns a named constant.
		/// </summary>
		[DispId(22)]
		SensorStatusConstants Status
		{
			[DispId(22)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			get;
		}
		/// <summary>
		/// Read-only Boolean computed by the application. The interface gives no way to set it
		/// directly.
		/// </summary>
		[DispId(23)]
		bool IsInRange
		{
			[DispId(23)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			get;
		}
		[DispId(24)]
		double CurrentValue
		{
			[DispId(24)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			get;
		}
		/// <summary>
		/// The getter and setter share DispId 25 as a property get and put pair. Both sides marshal
		/// the text as a BSTR, so a .NET string round-trips without manual conversion.
		/// </summary>
		[DispId(25)]
		string Name
		{
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(25)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			get;
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			[DispId(25)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			set;
		}
		[DispId(26)]
		string Description
		{
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(26)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			get;
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			[DispId(26)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			set;
		}
		/// <summary>
		/// The setter forwards the value as is. This interface does not check that LowerRange stays
		/// below UpperRange, so any ordering rule is enforced by the application.
		/// </summary>
		[DispId(27)]
		double LowerRange
		{
			[DispId(27)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			get;
			[param: In]
			[DispId(27)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			set;
		}
		[DispId(28)]
		double UpperRange
		{
			[DispId(28)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			get;
			[param: In]
			[DispId(28)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			set;
		}
		/// <summary>
		/// Accepts any SensorOperatorConstants value, including seSensorOperatorInvalid (0).
		/// </summary>
		[DispId(29)]
		SensorOperatorConstants Operator
		{
			[DispId(29)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			get;
			[param: In]
			[DispId(29)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			set;
		}
		/// <summary>
		/// Minimum and maximum threshold are separate property pairs, DispIds 30 and 31, so setting
		/// one does not change the other through this interface.
		/// </summary>
		[DispId(30)]
		double MinimumThreshold
		{
			[DispId(30)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			get;
			[param: In]
			[DispId(30)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			set;
		}
		[DispId(31)]
		double MaximumThreshold
		{
			[DispId(31)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			get;
			[param: In]
			[DispId(31)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			set;
		}
		[DispId(32)]
		SensorDisplayTypeConstants DisplayType
		{
			[DispId(32)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			get;
			[param: In]
			[DispId(32)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			set;
		}
		/// <summary>
		/// Selects between the automatic and manual constants. Update, DispId 34, is the explicit
		/// call on this interface that asks the application to update the sensor.
		/// </summary>
		[DispId(33)]
		SensorUpdateMechanismConstants UpdateMechanism
		{
			[DispId(33)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			get;
			[param: In]
			[DispId(33)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			set;
		}
		[DispId(34)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void Update();
		/// <summary>
		/// Once the sensor is deleted, callers should drop their reference rather than keep calling
		/// members on it.
		/// </summary>
		[DispId(35)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void Delete();
		/// <summary>
		/// Returned as an untyped dispatch object that the caller must cast before use.
		/// </summary>
		[DispId(65529)]
		object AttributeSets
		{
			[return: MarshalAs(UnmanagedType.IDispatch)]
			[DispId(65529)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			get;
		}
		/// <summary>
		/// IndexerName renames the indexer's accessor, so C# callers write sensor["name"] while
		/// other .NET languages see an IsAttributeSetPresent property. It is read-only and returns
		/// a Boolean for the given BSTR name.
		/// </summary>
		[IndexerName("IsAttributeSetPresent")]
		[DispId(65532)]
		bool this[[In] [MarshalAs(UnmanagedType.BStr)] string Name]
		{
			[DispId(65532)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			get;
		}
	}

	/// <summary>
	/// Represents sensors in a SolidEdge document.
	/// </summary>
	[ComImport()]
	[DefaultMember("Item")]
	[Guid("C1F9AE38-ACC2-11D3-B960-0004AC969177")]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	[TypeLibType((short)4096)]
	 public interface Sensors
	{
		/// <summary>
		/// The DispIds here differ from SelectSet's (Count is 5 here, 3 there). Each dispinterface
		/// has its own numbering, so attributes must not be copied between interfaces.
		/// </summary>
		[DispId(5)]
		int Count
		{
			[DispId(5)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			get;
		}
		/// <summary>
		/// Default member, as on SelectSet, with the index passed as a VARIANT and the item
		/// returned untyped. Callers cast the result to Sensor.
		/// </summary>
		[DispId(0)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		object Item([In] [MarshalAs(UnmanagedType.Struct)] object Index);
		[DispId(-4)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		[TypeLibFunc((short)0x41)]
		System.Collections.IEnumerator GetEnumerator();
		/// <summary>
		/// Unlike SelectSet.Application, this one is marshaled as a bare dispatch object, so
		/// callers must cast it themselves.
		/// </summary>
		[DispId(3)]
		object Application
		{
			[return: MarshalAs(UnmanagedType.IDispatch)]
			[DispId(3)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			get;
		}
		[DispId(4)]
		object Parent
		{
			[return: MarshalAs(UnmanagedType.IDispatch)]
			[DispId(4)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			get;
		}
		/// <summary>
		/// Dispatch arguments are matched by position, so the ten parameters must stay in this
		/// order. For example, LowerRange 0 and UpperRange 10 land in the fourth and fifth slots.
		/// The new sensor comes back as an object to cast to Sensor.
		/// </summary>
		[DispId(21)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		object AddVariableSensor([In] [MarshalAs(UnmanagedType.IDispatch)] object variable, [In] [MarshalAs(UnmanagedType.BStr)] string Name, [In] [MarshalAs(UnmanagedType.BStr)] string Description, [In] double LowerRange, [In] double UpperRange, [In] double MinimumThreshold, [In] double MaximumThreshold, [In] SensorOperatorConstants Operator, [In] SensorDisplayTypeConstants DisplayType, [In] SensorUpdateMechanismConstants UpdateMechanism);
		/// <summary>
		/// Same shape as AddVariableSensor but with two geometric elements in front, so it takes
		/// eleven arguments. The returned object is cast to Sensor.
		/// </summary>
		[DispId(22)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		object AddMinimumDistanceSensor([In] [MarshalAs(UnmanagedType.IDispatch)] object Element1, [In] [MarshalAs(UnmanagedType.IDispatch)] object Element2, [In] [MarshalAs(UnmanagedType.BStr)] string Name, [In] [MarshalAs(UnmanagedType.BStr)] string Description, [In] double LowerRange, [In] double UpperRange, [In] double MinimumThreshold, [In] double MaximumThreshold, [In] SensorOperatorConstants Operator, [In] SensorDisplayTypeConstants DisplayType, [In] SensorUpdateMechanismConstants UpdateMechanism);
		/// <summary>
		/// Element is passed last, by reference, as a VARIANT. The caller must hold it in an object
		/// variable, and the application may write a value back into that variable during the call.
		/// </summary>
		[DispId(24)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		object AddSurfaceAreaSensor([In] SurfaceAreaSensorAreaTypeConstants iSensorType, [In] SurfaceAreaSensorSelectionTypeConstants iSelectionType, [In] [MarshalAs(UnmanagedType.BStr)] string Name, [In] [MarshalAs(UnmanagedType.BStr)] string Description, [In] double LowerRange, [In] double UpperRange, [In] double MinimumThreshold, [In] double MaximumThreshold, [In] SensorOperatorConstants Operator, [In] SensorDisplayTypeConstants DisplayType, [In] SensorUpdateMechanismConstants UpdateMechanism, [In] [MarshalAs(UnmanagedType.Struct)] ref object Element);
	}

	/// <summary>
	/// Sensor's type.
	/// </summary>
	public enum SensorTypeConstants
	{
		/// <summary>
		/// Invalid.
		/// </summary>
		seSensorTypeInvalid = 0x0,
		/// <summary>
		/// Variable.
		/// </summary>
		seSensorTypeVariable = 0x1,
		/// <summary>
		/// Minimum distance.
		/// </summary>
		seSensorTypeMinimumDistance = 0x6,
		/// <summary>
		/// User.
		/// </summary>
		seSensorTypeUser = 0x7,
	}
	
	/// <summary>
	/// Status of a sensor.
	/// </summary>
	public enum SensorStatusConstants
	{
		/// <summary>
		/// Sensor is up to date.
		/// </summary>
		seSensorStatusUpToDate = 0x0,
		/// <summary>
		/// Sensor is outdated.
		/// </summary>
		seSensorStatusOutOfDate = 0x1,
		/// <summary>
		/// Error.
		/// </summary>
		seSensorStatusInError = 0x2,
	}
	
	/// <summary>
	/// Sensor's operator.
	/// </summary>
	public enum SensorOperatorConstants
	{
		/// <summary>
		/// Invalid.
		/// </summary>
		seSensorOperatorInvalid = 0x0,
		/// <summary>
		/// Greater than.
		/// </summary>
		seSensorOperatorGreaterThan = 0x1,
		/// <summary>
		/// Less than.
		/// </summary>
		seSensorOperatorLessThan = 0x2,
		/// <summary>
		/// Equal to.
		/// </summary>
		seSensorOperatorEqualTo = 0x3,
		/// <summary>
		/// Not equal to.
		/// </summary>
		seSensorOperatorNotEqualTo = 0x4,
		/// <summary>
		/// Between.
		/// </summary>
		seSensorOperatorBetween = 0x5,
		/// <summary>
		/// Not between.
		/// </summary>
		seSensorOperatorNotBetween = 0x6,
	}
	
	/// <summary>
	/// Sensor's display type.
	/// </summary>
	public enum SensorDisplayTypeConstants
	{
		/// <summary>
		/// Invalid.
		/// </summary>
		seSensorDisplayTypeInvalid = 0x0,
		/// <summary>
		/// Horizontal range.
		/// </summary>
		seSensorDisplayTypeHorizontalRange = 0x1,
		/// <summary>
		/// True false.
		/// </summary>
		seSensorDisplayTypeTrueFalse = 0x2,
	}
	
	/// <summary>
	/// Sensor's update mechanism type.
	/// </summary>
	public enum SensorUpdateMechanismConstants
	{
		/// <summary>
		/// Invalid.
		/// </summary>
		seSensorUpdateMechanismInvalid = 0x0,
		/// <summary>
		/// Automatic.
		/// </summary>
		seSensorUpdateMechanismAutomatic = 0x1,
		/// <summary>
		/// Manual.
		/// </summary>
		seSensorUpdateMechanismManual = 0x2,
	}

	/// <summary>
	/// Specifies the sheet metal sensor feature type.
	/// </summary>
	public enum SheetMetalSensorFeatureTypeConstants
	{
		/// <summary>
		/// Specifies the exterior edges, including folds, closing the sheet metal region.
		/// </summary>
		seSheetMetalSensorFeatureTypeExteriorEdges = 0,
		/// <summary>
		/// Specifies all features except the exterior edges closing the sheet metal region.
		/// </summary>
		seSheetMetalSensorFeatureTypeInteriorEdges = 1,
		/// <summary>
		/// Specifies all sheet metal cutout features used in the sheet metal model.
		/// </summary>
		seSheetMetalSensorFeatureTypeCutouts = 2,
		/// <summary>
		/// Specifies all sheet metal hole features used in the sheet metal model.
		/// </summary>
		seSheetMetalSensorFeatureTypeHoles = 3,
		/// <summary>
		/// Specifies all sheet metal dimple features used in the sheet metal model.
		/// </summary>
		seSheetMetalSensorFeatureTypeDimples = 4,
		/// <summary>
		/// Specifies all sheet metal louvered hole features used in the sheet metal model.
		/// </summary>
		seSheetMetalSensorFeatureTypeLouvers = 5,
		/// <summary>
		/// Specifies all drawn cutout features used in the sheet metal model.
		/// </summary>
		seSheetMetalSensorFeatureTypeDrawnCutouts = 6,
		/// <summary>
		/// Specifies all sheet metal bead features used in the sheet metal model.
		/// </summary>
		seSheetMetalSensorFeatureTypeBeads = 7,
	}
}
