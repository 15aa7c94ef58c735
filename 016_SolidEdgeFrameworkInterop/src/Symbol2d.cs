/*
 * Declares a dispatch-only COM interface through which .NET code works with a two-dimensional
 * symbol object held by the host application. It covers the symbol's placement, layer and display
 * settings, its embedded or linked content and verbs, edits such as move, scale, rotate and
 * mirror, stacking order, key points and attribute sets. The interface is IDispatch-only, so the
 * runtime sends each call through IDispatch::Invoke with the member's DispId. That number, not the
 * member's name or position, decides what runs on the host. The interface keeps no state of its
 * own: every read, write and call goes straight to the COM object behind the runtime callable
 * wrapper.
 */
namespace SolidEdge.Framework.Interop
{
	using System.Runtime.InteropServices;


	/// <summary>
	/// ComImport with this GUID marks the interface as implemented by an existing COM object rather
	/// than by managed code. Casting a COM object to this type queries it for this GUID, so if the
	/// GUID changes the cast throws InvalidCastException. FDispatchable and InterfaceIsIDispatch
	/// together make every member late-bound through IDispatch instead of a vtable slot.
	/// </summary>
	[
		System.Runtime.InteropServices.ComImport,
		System.Runtime.InteropServices.GuidAttribute("77BAB3C5-C118-11CE-A0C6-080036C91102"),
		System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable),
		System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)
	]
	public interface Symbol2d
	{
		/// <summary>
		/// Read-only. The getter marshals the result as an IDispatch pointer typed as object, so
		/// callers must cast it to a concrete interface or call it late-bound before they can use
		/// it.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1)]
		object Style
		{
			[System.Runtime.InteropServices.DispId(1)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		/// <summary>
		/// The getter and setter share DispId 2. The runtime tells them apart by invoking a
		/// property get or a property put, so both must keep the same number as the property.
		/// </summary>
		[System.Runtime.InteropServices.DispId(2)]
		bool UseSymbolLayer
		{
			[System.Runtime.InteropServices.DispId(2)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(2)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In]
			set;
		}
		/// <summary>
		/// The layer name crosses as a BSTR in both directions. The setter's value is marked In, so
		/// it is only sent to the host and nothing is marshalled back.
		/// </summary>
		[System.Runtime.InteropServices.DispId(3)]
		string Layer
		{
			[System.Runtime.InteropServices.DispId(3)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(3)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In]
			[param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
			set;
		}
		/// <summary>
		/// A plain double, read and written through DispId 4097. The shown code gives no unit or
		/// range, so the value is passed to the host unchanged.
		/// </summary>
		[System.Runtime.InteropServices.DispId(4097)]
		double Angle
		{
			[System.Runtime.InteropServices.DispId(4097)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(4097)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In]
			set;
		}
		/// <summary>
		/// A read-write flag sent to the host as a boolean through DispId 4098.
		/// </summary>
		[System.Runtime.InteropServices.DispId(4098)]
		bool ScaleFactorLock
		{
			[System.Runtime.InteropServices.DispId(4098)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(4098)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In]
			set;
		}
		/// <summary>
		/// A read-write integer with no bounds checked on the managed side; any int value is handed
		/// to the host as it is.
		/// </summary>
		[System.Runtime.InteropServices.DispId(4099)]
		int Quantity
		{
			[System.Runtime.InteropServices.DispId(4099)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(4099)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In]
			set;
		}
		/// <summary>
		/// Read-only, and returned as a raw IDispatch typed as object, so callers cast or call it
		/// late-bound just as with Style.
		/// </summary>
		[System.Runtime.InteropServices.DispId(4100)]
		object User
		{
			[System.Runtime.InteropServices.DispId(4100)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		/// <summary>
		/// Read-write double through DispId 8193. The managed side does not check it against
		/// ScaleFactorLock; any link between the two lives in the host object.
		/// </summary>
		[System.Runtime.InteropServices.DispId(8193)]
		double ScaleFactor
		{
			[System.Runtime.InteropServices.DispId(8193)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(8193)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In]
			set;
		}
		/// <summary>
		/// The origin comes back as two separate out doubles from one call rather than as a point
		/// object. Callers must supply both variables even if they need only one coordinate.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610686466)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void GetOrigin(out double Ox, out double Oy);

		/// <summary>
		/// Takes the same coordinate pair that GetOrigin returns, so a value read there can be
		/// written back unchanged.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610686467)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void SetOrigin([System.Runtime.InteropServices.In] double Ox, [System.Runtime.InteropServices.In] double Oy);

		/// <summary>
		/// Returns four out doubles in the order Xx, Xy, Yx, Yy. SetRotations takes them in the
		/// same order, so values read here can be passed back position for position.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610686468)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void GetRotations(out double Xx, out double Xy, out double Yx, out double Yy);

		/// <summary>
		/// The four inputs must follow the order GetRotations returns. Swapping any of them sends
		/// different numbers to the host, and nothing on the managed side checks them.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610686469)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void SetRotations([System.Runtime.InteropServices.In] double Xx, [System.Runtime.InteropServices.In] double Xy, [System.Runtime.InteropServices.In] double Yx, [System.Runtime.InteropServices.In] double Yy);

		/// <summary>
		/// The enum value is marshalled as its underlying integer, so an integer outside the
		/// declared constants reaches the host unchecked.
		/// </summary>
		[System.Runtime.InteropServices.DispId(12289)]
		DisplayTypeConstant DisplayType
		{
			[System.Runtime.InteropServices.DispId(12289)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(12289)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In]
			set;
		}
		/// <summary>
		/// A read-write boolean flag, dispatched through DispId 12290.
		/// </summary>
		[System.Runtime.InteropServices.DispId(12290)]
		bool NestedDisplay
		{
			[System.Runtime.InteropServices.DispId(12290)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(12290)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In]
			set;
		}
		/// <summary>
		/// A read-write boolean flag, dispatched through DispId 12291.
		/// </summary>
		[System.Runtime.InteropServices.DispId(12291)]
		bool ContentsLocatable
		{
			[System.Runtime.InteropServices.DispId(12291)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(12291)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In]
			set;
		}
		/// <summary>
		/// Read-only string returned as a BSTR; no setter is declared, so it cannot be changed
		/// through this interface.
		/// </summary>
		[System.Runtime.InteropServices.DispId(16385)]
		string SourceDoc
		{
			[System.Runtime.InteropServices.DispId(16385)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		/// <summary>
		/// Read-only BSTR, marshalled into a managed string the same way as SourceDoc.
		/// </summary>
		[System.Runtime.InteropServices.DispId(16386)]
		string Class
		{
			[System.Runtime.InteropServices.DispId(16386)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		/// <summary>
		/// Returns the contained object as an IDispatch typed as object. Its real type is decided
		/// by the host, so callers cast it or call it late-bound.
		/// </summary>
		[System.Runtime.InteropServices.DispId(16387)]
		object Object
		{
			[System.Runtime.InteropServices.DispId(16387)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		/// <summary>
		/// Read-only enum marshalled from the host's integer value.
		/// </summary>
		[System.Runtime.InteropServices.DispId(16388)]
		OLEInsertionTypeConstant OLEType
		{
			[System.Runtime.InteropServices.DispId(16388)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		/// <summary>
		/// Read-write enum. The setter's value is marked In and sent as its integer.
		/// </summary>
		[System.Runtime.InteropServices.DispId(16391)]
		OLEUpdateOptionConstant UpdateOptions
		{
			[System.Runtime.InteropServices.DispId(16391)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(16391)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In]
			set;
		}
		/// <summary>
		/// Takes no arguments and returns nothing; all of its work runs inside the host object.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610694664)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Update();

		/// <summary>
		/// The verb is an optional argument marshalled as a VARIANT, so a number or a string can be
		/// boxed into it. The host decides how to read whatever is sent.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610694665)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void DoVerb([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object verb);

		/// <summary>
		/// Read-only count that pairs with ObjectVerbs. Read it first to know how many entries can
		/// be asked for.
		/// </summary>
		[System.Runtime.InteropServices.DispId(16393)]
		int ObjectVerbsCount
		{
			[System.Runtime.InteropServices.DispId(16393)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		/// <summary>
		/// Returns one verb name as a BSTR for the given Index. Index is an optional VARIANT, so
		/// the managed side checks neither its type nor its range against ObjectVerbsCount.
		/// </summary>
		[System.Runtime.InteropServices.DispId(16394)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		string ObjectVerbs([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index);

		/// <summary>
		/// AlternatePath is declared as a pair of SpecialName accessor methods sharing DispId 16392
		/// rather than as a C# property. Callers therefore call get_AlternatePath and
		/// set_AlternatePath directly.
		/// </summary>
		[System.Runtime.InteropServices.DispId(16392)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
		[System.Runtime.CompilerServices.SpecialName]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		string get_AlternatePath();

		/// <summary>
		/// The new path is passed by ref as a BSTR, so C# callers must pass a string variable with
		/// the ref keyword, not a literal.
		/// </summary>
		[System.Runtime.InteropServices.DispId(16392)]
		[System.Runtime.CompilerServices.SpecialName]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void set_AlternatePath([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string p0);

		/// <summary>
		/// Unlike most object-valued members here, this one is typed as the Application interface
		/// and marshalled as Interface. Callers get a typed reference without a cast.
		/// </summary>
		[System.Runtime.InteropServices.DispId(20581)]
		Application Application
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			[System.Runtime.InteropServices.DispId(20581)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		/// <summary>
		/// Read-only integer from the host; the shown code does not state whether it starts at zero
		/// or one.
		/// </summary>
		[System.Runtime.InteropServices.DispId(20582)]
		int Index
		{
			[System.Runtime.InteropServices.DispId(20582)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		/// <summary>
		/// IndexerName gives this parameterized property the name Name in metadata, while C# reads
		/// it with index syntax on the interface. Recurse is an optional VARIANT, but C# indexer
		/// syntax still needs a value inside the brackets.
		/// </summary>
		[System.Runtime.InteropServices.DispId(20583)]
		[System.Runtime.CompilerServices.IndexerName("Name")]
		string this[[System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Recurse]
		{
			[System.Runtime.InteropServices.DispId(20583)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		/// <summary>
		/// Returns the owning object as an IDispatch typed as object; callers cast it to whatever
		/// interface they expect.
		/// </summary>
		[System.Runtime.InteropServices.DispId(20584)]
		object Parent
		{
			[System.Runtime.InteropServices.DispId(20584)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		/// <summary>
		/// Returned as a plain int rather than an enum, so callers compare it against the host's
		/// numeric constants themselves.
		/// </summary>
		[System.Runtime.InteropServices.DispId(20585)]
		int Type
		{
			[System.Runtime.InteropServices.DispId(20585)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		/// <summary>
		/// Read-only here, since no setter is declared. The stacking methods further down take no
		/// arguments and return nothing, so reread ZOrder to see where the symbol ended up.
		/// </summary>
		[System.Runtime.InteropServices.DispId(20587)]
		int ZOrder
		{
			[System.Runtime.InteropServices.DispId(20587)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		/// <summary>
		/// A SpecialName getter method with DispId 20588, called directly as get_Key. It takes the
		/// same optional Recurse VARIANT as the Name indexer and returns a BSTR.
		/// </summary>
		[System.Runtime.InteropServices.DispId(20588)]
		[System.Runtime.CompilerServices.SpecialName]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
		string get_Key([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Recurse);

		/// <summary>
		/// Returns the containing document as an IDispatch typed as object, not as a typed
		/// interface.
		/// </summary>
		[System.Runtime.InteropServices.DispId(20589)]
		object Document
		{
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
			[System.Runtime.InteropServices.DispId(20589)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		/// <summary>
		/// Copy, Cut and Delete take no arguments and return nothing, so a caller learns the
		/// outcome only from the host's state afterward or from an exception thrown by the call.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610698762)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Copy();

		[System.Runtime.InteropServices.DispId(1610698763)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Cut();

		[System.Runtime.InteropServices.DispId(1610698764)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Delete();

		/// <summary>
		/// Takes the two points as four separate doubles in the order XFrom, YFrom, XTo, YTo.
		/// Passing them in another order sends different coordinates to the host.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610698765)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Move([System.Runtime.InteropServices.In] double XFrom, [System.Runtime.InteropServices.In] double YFrom, [System.Runtime.InteropServices.In] double XTo, [System.Runtime.InteropServices.In] double YTo);

		/// <summary>
		/// Takes a single factor as a double; the managed side checks neither its sign nor whether
		/// it is zero.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610698766)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Scale([System.Runtime.InteropServices.In] double Factor);

		/// <summary>
		/// The first argument is the angle and the next two are the x and y of the point it turns
		/// about, all sent as doubles.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610698767)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Rotate([System.Runtime.InteropServices.In] double Angle, [System.Runtime.InteropServices.In] double x, [System.Runtime.InteropServices.In] double y);

		/// <summary>
		/// Returns four out doubles, the minimum x and y and then the maximum x and y, from one
		/// call. Callers must declare all four variables.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610698769)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Range(out double XMinimum, out double YMinimum, out double XMaximum, out double YMaximum);

		/// <summary>
		/// Both distances are optional VARIANTs, so either can be left unset. The result comes back
		/// as an IDispatch typed as object, which callers cast before using.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610698770)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
		object Duplicate([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object XDistance, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object YDistance);

		/// <summary>
		/// The first four doubles give two points, and BooleanCopyFlag is an optional VARIANT. The
		/// result is an IDispatch typed as object, so callers cast it to the type they expect.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610698771)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
		object Mirror([System.Runtime.InteropServices.In] double X1, [System.Runtime.InteropServices.In] double Y1, [System.Runtime.InteropServices.In] double X2, [System.Runtime.InteropServices.In] double Y2, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object BooleanCopyFlag);

		/// <summary>
		/// BringToFront, BringForward, SendToBack and SendBackward take no arguments. Their effect
		/// shows only in the host's stacking order, which ZOrder reports.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610698772)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void BringToFront();

		[System.Runtime.InteropServices.DispId(1610698773)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void BringForward();

		[System.Runtime.InteropServices.DispId(1610698774)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void SendToBack();

		[System.Runtime.InteropServices.DispId(1610698775)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void SendBackward();

		/// <summary>
		/// Takes no arguments and returns nothing; the selection it changes lives in the host.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610698776)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Select();

		/// <summary>
		/// Read-only count that bounds the Index passed to GetKeyPoint and SetKeyPoint. Read it
		/// before looping over key points.
		/// </summary>
		[System.Runtime.InteropServices.DispId(28673)]
		int KeyPointCount
		{
			[System.Runtime.InteropServices.DispId(28673)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		/// <summary>
		/// Returns the point through three out doubles, including z, plus a KeyPointType enum and a
		/// HandleType given as a plain int. Callers must declare all five variables even when they
		/// need only x and y.
		/// </summary>
		[System.Runtime.InteropServices.DispId(28674)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void GetKeyPoint([System.Runtime.InteropServices.In] int Index, out double x, out double y, out double z, out KeyPointType KeyPointType, out int HandleType);

		/// <summary>
		/// Writes x, y and z for the point at Index but takes no type or handle value. Those two
		/// outputs of GetKeyPoint cannot be set through this call.
		/// </summary>
		[System.Runtime.InteropServices.DispId(28675)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void SetKeyPoint([System.Runtime.InteropServices.In] int Index, [System.Runtime.InteropServices.In] double x, [System.Runtime.InteropServices.In] double y, [System.Runtime.InteropServices.In] double z);

		/// <summary>
		/// Read-only collection returned as an IDispatch typed as object. SymbolProperties exposes
		/// the same DispId 65529 for its own attribute sets.
		/// </summary>
		[System.Runtime.InteropServices.DispId(65529)]
		object AttributeSets
		{
			[System.Runtime.InteropServices.DispId(65529)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		/// <summary>
		/// Takes a set name as a BSTR and returns a boolean. It is declared as a SpecialName getter
		/// method with DispId 65532 and called directly as get_IsAttributeSetPresent.
		/// </summary>
		[System.Runtime.InteropServices.DispId(65532)]
		[System.Runtime.CompilerServices.SpecialName]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		bool get_IsAttributeSetPresent([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name);

		/// <summary>
		/// Takes no arguments and returns nothing. Any object the host creates is not handed back
		/// through this call.
		/// </summary>
		[System.Runtime.InteropServices.DispId(16395)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void ConvertToGroup();
	}
}
