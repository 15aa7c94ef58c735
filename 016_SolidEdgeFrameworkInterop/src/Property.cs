namespace SolidEdge.Framework.Interop
{
	/// <summary>
	/// Defines a named user or system (<c>IDispatch</c>-based) property.
	/// Use the <c>System.__ComObject.InvokeMember</c> method to get the system
	/// properties not defined in the <c>Property</c> interface. System properties include
	/// properties such as the <c>Name</c> property.
	/// </summary>
	[System.Runtime.InteropServices.ComImport]
	[System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
	[System.Runtime.InteropServices.GuidAttribute("AED8FE63-3129-11D1-BC83-0800360E1E02")]
	[System.Runtime.InteropServices.TypeLibTypeAttribute((System.Int16)4096)]
	public interface Property
	{
		/// <summary>Gets the name of this property.</summary>
		[System.Runtime.InteropServices.DispIdAttribute(1)]
		System.String Name { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)][System.Runtime.InteropServices.DispIdAttribute(1)]get; }
		/// <summary>Gets or sets the value of this property.</summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
		[System.Runtime.InteropServices.DispIdAttribute(2)]
		System.Object get_Value();
		/// <summary>
		/// This setter and get_Value above share DispId 2 and are marked SpecialName, so late-bound
		/// callers see them as the get and put halves of one Value property. The value goes across
		/// as a VARIANT, so any boxed type the Type property can describe may be passed. It is
		/// taken by ref, so callers must pass a variable rather than a literal. The In attribute
		/// limits marshaling to the inbound direction, so a change the server makes to the argument
		/// is not meant to reach the caller's variable. PreserveSig and InternalCall mean the
		/// runtime supplies the body, so there is no managed code here to change. Moving this
		/// declaration away from get_Value, or between other members, shifts the vtable slots of
		/// this dual interface and breaks early-bound calls.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.CompilerServices.SpecialName]
		[System.Runtime.InteropServices.DispIdAttribute(2)]
		void set_Value([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref System.Object p0);

		/// <summary>Gets the data type of this property.</summary>
		[System.Runtime.InteropServices.DispIdAttribute(3)]
		System.Object Type { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)][System.Runtime.InteropServices.DispIdAttribute(3)]get; }

		/// <summary>Deletes this property.</summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispIdAttribute(6)]
		void Delete();

	}

	/// <summary>
	/// Represents a named user or system <c>Property</c> object.
	/// Use this interface to:
	/// 	- Create new user-defined named properties and assign values to them
	/// 
	/// 	- Get and set specific property values
	/// 
	/// 	- Find specific properties
	/// 
	/// 	- Obtain a count of user-defined properties and system properties
	/// </summary>
	[System.Runtime.InteropServices.ComImport]
	[System.Runtime.InteropServices.GuidAttribute("AED8FE5F-3129-11D1-BC83-0800360E1E02")]
	[System.Runtime.InteropServices.TypeLibTypeAttribute((System.Int16)4096)]
	[System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
	[System.Reflection.DefaultMemberAttribute("Item")]
	public interface PropertySets
	{
		/// <summary>Gets the number of <c>IDispatch</c>-based system and named user properties of this object.</summary>
		[System.Runtime.InteropServices.DispIdAttribute(1)]
		int Count { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][System.Runtime.InteropServices.DispIdAttribute(1)]get; }

		/// <summary>Gets the parent of this collection.</summary>
		[System.Runtime.InteropServices.DispIdAttribute(2)]
		System.Object Parent { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)][System.Runtime.InteropServices.DispIdAttribute(2)]get; }

		/// <summary>Gets the parent application.</summary>
		[System.Runtime.InteropServices.DispIdAttribute(3)]
		SolidEdge.Framework.Interop.Application Application { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)][System.Runtime.InteropServices.DispIdAttribute(3)]get; }

		/// <summary>Gets a standard <c>IEnumerable</c> enumerator for this collection.</summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		[System.Runtime.InteropServices.DispIdAttribute(-4), System.Runtime.InteropServices.TypeLibFuncAttribute((System.Int16)65)]
		System.Collections.IEnumerator GetEnumerator();

		/// <summary>Gets one specific property in the collection.</summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		[System.Runtime.InteropServices.DispIdAttribute(0)]
		SolidEdge.Framework.Interop.Properties Item([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] System.Object vIndex);
		/// <summary>Saves the changes made to this <c>PropertySets</c> collection.</summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispIdAttribute(5)]
		void Save();
	}

	/// <summary>Gets an enumerator for the objects in a collection.</summary>
	[System.Runtime.InteropServices.ComImport]
	[System.Runtime.InteropServices.GuidAttribute("120662E2-4190-11D2-9948-080036947803")]
	[System.Reflection.DefaultMemberAttribute("Item")]
	[System.Runtime.InteropServices.TypeLibTypeAttribute((System.Int16)4096)]
	[System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
	public interface QueryObjects
	{
		/// <summary>Gets the parent application.</summary>
		[System.Runtime.InteropServices.DispIdAttribute(1)]
		SolidEdge.Framework.Interop.Application Application { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)][System.Runtime.InteropServices.DispIdAttribute(1)]get; }
		/// <summary>Gets the number of objects in the collection.</summary>
		[System.Runtime.InteropServices.DispIdAttribute(2)]
		int Count { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][System.Runtime.InteropServices.DispIdAttribute(2)]get; }
		/// <summary>Gets one specific object in the collection.</summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispIdAttribute(0)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
		System.Object Item([System.Runtime.InteropServices.In()] int Index);
		/// <summary>Gets the parent of this collection.</summary>
		[System.Runtime.InteropServices.DispIdAttribute(3)]
		System.Object Parent { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)][System.Runtime.InteropServices.DispIdAttribute(3)]get; }

	}

	/// <summary>
	/// Represents a reference in a reference collection.  Use this interface to:
	/// 	- Retrieve the name of the reference object
	/// 
	/// 	- Retrieve the parent of the reference object
	/// 
	/// 	- Retrieve the immediate parent of the reference object
	/// 
	/// 	- Get the transformation matrix for the reference object
	/// 
	/// 	- Retrieve the type of the reference object
	/// 
	/// 	- Retrieve the underlying object
	/// 
	/// 	- Determine if an attribute set is present
	/// 
	/// 	- Retrieve the attribute set collection for the linked attribute
	/// </summary>
	[System.Runtime.InteropServices.ComImport]
	[System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
	[System.Runtime.InteropServices.GuidAttribute("8FF2DD02-19B3-11D1-AEAF-08003616CE02")]
	[System.Runtime.InteropServices.TypeLibTypeAttribute((System.Int16)4096)]
	public interface Reference
	{
		/// <summary>Returns the application for this reference. For use in VB only.</summary>
		[System.Runtime.InteropServices.DispIdAttribute(3)]
		System.Object Application { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)][System.Runtime.InteropServices.DispIdAttribute(3)]get; }
		/// <summary>Retrieves a reference to the underlying object.</summary>
		[System.Runtime.InteropServices.DispIdAttribute(4)]
		System.Object Object { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)][System.Runtime.InteropServices.DispIdAttribute(4)]get; }
		/// <summary>Returns the parent of the reference object.</summary>
		[System.Runtime.InteropServices.DispIdAttribute(5)]
		System.Object Parent { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)][System.Runtime.InteropServices.DispIdAttribute(5)]get; }
		/// <summary>Retrieves the type of underlying object.</summary>
		[System.Runtime.InteropServices.DispIdAttribute(6)]
		SolidEdge.Framework.Interop.ObjectType Type { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][System.Runtime.InteropServices.DispIdAttribute(6)]get; }
		/// <summary>Retrieves the transformation matrix for the reference.</summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispIdAttribute(8)]
		void GetMatrix([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.Out()] ref double[] Matrix);

		/// <summary>
		/// A collection of attribute sets for this object. For use in VB only.
		/// If a property returns an object reference, the collection object is
		/// returned.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(65529)]
		System.Object AttributeSets { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)][System.Runtime.InteropServices.DispIdAttribute(65529)]get; }

		/// <summary>
		/// Determines whether the specified attribute set name is present.
		/// This method is equivalent to checking a specific attribute set collection object for null. 
		/// for example, oAttributeSets("name") is not null;
		/// </summary>
		[System.Runtime.CompilerServices.IndexerNameAttribute("IsAttributeSetPresent")]
		[System.Runtime.InteropServices.DispIdAttribute(65532)]
		bool this[[System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Name] { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][System.Runtime.InteropServices.DispIdAttribute(65532)]get; }

		/// <summary>
		/// Returns the immediate parent for this reference object.Note: You cannot obtain the Immediate parent of
		/// children at any depth beyond the immediate child.  An exception is raised if you attempt to do so.
		/// The caller needs to move up until they get to the immediate child level.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(7)]
		System.Object ImmediateParent { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)][System.Runtime.InteropServices.DispIdAttribute(7)]get; }
		/// <summary>Returns the style name for this reference.</summary>
		[System.Runtime.InteropServices.DispIdAttribute(9)]
		System.String Style { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)][System.Runtime.InteropServices.DispIdAttribute(9)]get; [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][System.Runtime.InteropServices.DispIdAttribute(9)][param:System.Runtime.InteropServices.In()][param:System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]set; }

	}

	/// <summary>Option values used with Delivery property.</summary>
	public enum RouteType
	{
		/// <summary>seDelivery_SERIAL.</summary>
		igOneAfterAnother = 0,
		/// <summary>seDelivery_PARALLEL.</summary>
		igAllAtOnce = 1,
	}

	/// <summary>Option values used with Status property.</summary>
	public enum RouteStatus
	{
		/// <summary>The routing slip is invalid.</summary>
		igInvalidSlip = 0,
		/// <summary>Routing is complete.</summary>
		igRouteComplete = 1,
		/// <summary>Routing is not complete.</summary>
		igNotYetRouted = 2,
		/// <summary>Routing is not complete, but in progress.</summary>
		igRouteInProgress = 3,
	}

	[System.Runtime.InteropServices.ComImport]
	[System.Runtime.InteropServices.TypeLibTypeAttribute((System.Int16)4096)]
	[System.Runtime.InteropServices.GuidAttribute("C50DF910-29AB-11CE-BF0E-08003601C1BE")]
	[System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
	public interface RoutingSlip
	{
		/// <summary>System provided properties for internal use only.</summary>
		[System.Runtime.InteropServices.DispIdAttribute(1)]
		System.String Subject { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)][System.Runtime.InteropServices.DispIdAttribute(1)]get; [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][System.Runtime.InteropServices.DispIdAttribute(1)][param:System.Runtime.InteropServices.In()][param:System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]set; }
		/// <summary>System provided properties for internal use only.</summary>
		[System.Runtime.InteropServices.DispIdAttribute(2)]
		System.Boolean ReturnWhenDone { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][System.Runtime.InteropServices.DispIdAttribute(2)]get; [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][System.Runtime.InteropServices.DispIdAttribute(2)][param:System.Runtime.InteropServices.In()]set; }
		/// <summary>System provided properties for internal use only.</summary>
		[System.Runtime.InteropServices.DispIdAttribute(3)]
		System.String Message { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)][System.Runtime.InteropServices.DispIdAttribute(3)]get; [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][System.Runtime.InteropServices.DispIdAttribute(3)][param:System.Runtime.InteropServices.In()][param:System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]set; }
		/// <summary>System provided properties for internal use only.</summary>
		[System.Runtime.InteropServices.DispIdAttribute(4)]
		System.Object Recipients { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][System.Runtime.InteropServices.DispIdAttribute(4)][param:System.Runtime.InteropServices.In()][param:System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]set; }
		/// <summary>
		/// This property gets or sets the delivery type. Defines how a slip is routed
		/// to its recipients. The delivery type can be any value in the RouteType enumeration. 
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(5)]
		SolidEdge.Framework.Interop.RouteType Delivery { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][System.Runtime.InteropServices.DispIdAttribute(5)]get; [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][System.Runtime.InteropServices.DispIdAttribute(5)][param:System.Runtime.InteropServices.In()]set; }
		/// <summary>
		/// This property gets the current routing status of a slip. The status can be
		/// any value in the RouteStatus enumeration. 
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(6)]
		SolidEdge.Framework.Interop.RouteStatus Status { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][System.Runtime.InteropServices.DispIdAttribute(6)]get; }
		/// <summary>
		/// This property returns whether the slip has been routed. True indicates
		/// the slip has been routed; false indicates otherwise.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(11)]
		System.Boolean HasRouted { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][System.Runtime.InteropServices.DispIdAttribute(11)]get; }
		/// <summary>
		/// This property gets the parent application.  For use in VB
		/// only.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(13)]
		System.Object Application { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)][System.Runtime.InteropServices.DispIdAttribute(13)]get; }
		/// <summary>
		/// This property gets the parent of this routing slip object. For use in VB
		/// only.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(12)]
		System.Object Parent { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)][System.Runtime.InteropServices.DispIdAttribute(12)]get; }
		/// <summary>
		/// This property sets or gets whether Routing Manager tracks (or tracked) the
		/// routing status for the slip object. True turns on status tracking. False turns off 
		/// status tracking. Status is tracked by default.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(14)]
		System.Boolean TrackStatus { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][System.Runtime.InteropServices.DispIdAttribute(14)]get; [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][System.Runtime.InteropServices.DispIdAttribute(14)][param:System.Runtime.InteropServices.In()]set; }
		/// <summary>
		/// This property sets or gets whether Routing Manager approves (or approved)
		/// the routing slip. True instructs or instructed Routing Manager to approve the 
		/// slip. False instructs or instructed Routing Manager not to approve the slip.
		/// Routing Manager performs no action if the property is set to false; Routing 
		/// Manager holds the slip in a paused state pending your approval.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(16)]
		System.Boolean AskForApproval { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][System.Runtime.InteropServices.DispIdAttribute(16)]get; [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][System.Runtime.InteropServices.DispIdAttribute(16)][param:System.Runtime.InteropServices.In()]set; }
		/// <summary>
		/// This property loads or was used to load the slip to decide whether the
		/// routing slip has to be approved or not. By default, slip needs no approval.
		/// You need to reset the property for slips that must be approved. 
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(17)]
		System.Boolean Approve { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][System.Runtime.InteropServices.DispIdAttribute(17)]get; [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][System.Runtime.InteropServices.DispIdAttribute(17)][param:System.Runtime.InteropServices.In()]set; }
		/// <summary>
		/// This property returns whether the recipient has approved the routing
		/// slip. True indicates the recipient has approved the slip. False indicates the
		/// slip has yet to be approved.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(18)]
		System.Boolean Approved { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][System.Runtime.InteropServices.DispIdAttribute(18)]get; }
		/// <summary>Gets info about a file which has already been accepted into Routing</summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispIdAttribute(8)]
		System.Boolean GetRouteInfo();
		/// <summary>Adds a recipient to the routing slip list.</summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispIdAttribute(7)]
		void AddRecipient([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String bsRecip);
		/// <summary>Sends a routing slip to the next document recipient.</summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispIdAttribute(10)]
		void Route([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Optional()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] System.Object ConfirmRoute);
		/// <summary>Resets the routing slip properties to default.</summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispIdAttribute(15)]
		void Reset();

		/// <summary>
		/// A collection of attribute sets for this object. For use in VB only.
		/// If a property returns an object reference, the collection object is
		/// returned.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(65529)]
		System.Object AttributeSets { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)][System.Runtime.InteropServices.DispIdAttribute(65529)]get; }

		/// <summary>
		/// Determines whether the specified attribute set name is present.
		/// This method is equivalent to checking a specific attribute set collection object for null. 
		/// for example, oAttributeSets("name") is not null;
		/// </summary>
		[System.Runtime.CompilerServices.IndexerNameAttribute("IsAttributeSetPresent")]
		[System.Runtime.InteropServices.DispIdAttribute(65532)]
		bool this[[System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Name] { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][System.Runtime.InteropServices.DispIdAttribute(65532)]get; }

	}

	/// <summary>
	/// A generic collection object which all collections derive from. Collections are
	/// 1-based, as are all Solid Edge objects.
	/// </summary>
	[System.Runtime.InteropServices.ComImport]
	[System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
	[System.Runtime.InteropServices.GuidAttribute("E3946112-6037-11D3-AED8-00500471C49E")]
	[System.Runtime.InteropServices.TypeLibTypeAttribute((System.Int16)4096)]
	[System.Reflection.DefaultMemberAttribute("Item")]
	public interface SEGenericCollection
	{
		/// <summary>Gets the parent application.</summary>
		[System.Runtime.InteropServices.DispIdAttribute(3)]
		SolidEdge.Framework.Interop.Application Application { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)][System.Runtime.InteropServices.DispIdAttribute(3)]get; }
		/// <summary>Gets the parent of this collection.</summary>
		[System.Runtime.InteropServices.DispIdAttribute(4)]
		System.Object Parent { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)][System.Runtime.InteropServices.DispIdAttribute(4)]get; }
		/// <summary>Gets the number of objects in the collection.</summary>
		[System.Runtime.InteropServices.DispIdAttribute(5)]
		int Count { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][System.Runtime.InteropServices.DispIdAttribute(5)]get; }
		/// <summary>Gets a standard <c>IEnumerable</c> enumerator for this collection.</summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		[System.Runtime.InteropServices.DispIdAttribute(-4), System.Runtime.InteropServices.TypeLibFuncAttribute((System.Int16)65)]
		System.Collections.IEnumerator GetEnumerator();
		/// <summary>Retrieves an object from a collection.</summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
		[System.Runtime.InteropServices.DispIdAttribute(0)]
		System.Object Item([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] System.Object Index);

	}

	/// <summary>
	/// This Enumeration is used with the SPServerType property on the Routing
	/// Application object.
	/// </summary>
	public enum SPServerType
	{
		/// <summary>
		/// The server is not a SharePoint server.
		/// </summary>
		SERVER_TYPE_NOT_SHAREPOINT = 0,
		/// <summary>
		/// Explicitly specifies that the SharePoint v1 API is to be used.
		/// </summary>
		SHAREPOINT_V1_SERVER = 1,
		/// <summary>
		/// Explicitly specifies that the SharePoint v2 API is to be used.
		/// </summary>
		SHAREPOINT_V2_SERVER = 2,
	}

	/// <summary>SeAnalysisModeType.</summary>
	public enum SeAnalysisModeType
	{
		/// <summary>seAnalysisModeDefault.</summary>
		seAnalysisModeDefault = 0,
		/// <summary>seAnalysisModeZebraStripeLinear.</summary>
		seAnalysisModeZebraStripeLinear = 1,
		/// <summary>seAnalysisModeZebraStripeSpherical.</summary>
		seAnalysisModeZebraStripeSpherical = 2,
		/// <summary>seAnalysisModeZebraStripeReflection.</summary>
		seAnalysisModeZebraStripeReflection = 3,
		/// <summary>seAnalysisModeCurvatureColor.</summary>
		seAnalysisModeCurvatureColor = 4,
		/// <summary>seAnalysisModeDraftAngle.</summary>
		seAnalysisModeDraftAngle = 5,
	}

	/// <summary>SeAnalysisStateType.</summary>
	public enum SeAnalysisStateType
	{
		/// <summary>seAnalysisStateNone.</summary>
		seAnalysisStateNone = 0,
		/// <summary>seAnalysisStateGlobal.</summary>
		seAnalysisStateGlobal = 1,
		/// <summary>seAnalysisStateLocal.</summary>
		seAnalysisStateLocal = 2,
	}

	/// <summary>Values used to specify where a toolbar will appear.</summary>
	public enum SeBarPosition
	{
		/// <summary>Toolbar will appear at the top of the window.</summary>
		seBarTop = 1,
		/// <summary>Toolbar will appear at the bottom of the window.</summary>
		seBarBottom = 2,
		/// <summary>Toolbar will appear on the left side of the window.</summary>
		seBarLeft = 3,
		/// <summary>Toolbar will appear on the right side of the window.</summary>
		seBarRight = 4,
		/// <summary>Toolbar will appear in a floating window.</summary>
		seBarFloating = 5,
	}

	/// <summary>Values representing the types of toolbars that can be created.</summary>
	public enum SeBarType
	{
		/// <summary>Toolbar created is the menu bar of Solid Edge.</summary>
		seBarTypeMenuBar = 1,
		/// <summary>Toolbar created is a Solid Edge application toolbar.</summary>
		seBarTypeNormal = 2,
		/// <summary>Toolbar created is a shortcut menu.</summary>
		seBarTypePopup = 3,
	}

	/// <summary>Values used to specify button state.</summary>
	public enum SeButtonState
	{
		/// <summary>Button is down.</summary>
		seButtonDown = 1,
		/// <summary>Button is up and down for all constituent objects.</summary>
		seButtonMixed = 2,
		/// <summary>Button is up.</summary>
		seButtonUp = 3,
	}

	/// <summary>Values used to specify button style.</summary>
	public enum SeButtonStyle
	{
		/// <summary>Button displays an icon if a picture is set for the object, otherwise, it displays the caption.</summary>
		seButtonAutomatic = 1,
		/// <summary>Button displays the caption of the button.</summary>
		seButtonCaption = 2,
		/// <summary>Button displays an icon.</summary>
		seButtonIcon = 3,
		/// <summary>Button displays both an icon and caption.</summary>
		seButtonIconAndCaption = 4,
	}

	/// <summary>Values used to specify when an Add-In will be loaded.</summary>
	public enum SeConnectMode
	{
		/// <summary>Add-In is loaded at Solid Edge startup.</summary>
		seConnectAtStartup = 1,
		/// <summary>Add-In is loaded by user action.</summary>
		seConnectByUser = 2,
		/// <summary>Add-in is loaded externally.</summary>
		seConnectExternally = 3,
	}

	/// <summary>Values used to specify which control results from a given call.</summary>
	public enum SeControlType
	{
		/// <summary>Popup control.</summary>
		seControlPopup = 1,
		/// <summary>Button control.</summary>
		seControlButton = 2,
		/// <summary>Separator control.</summary>
		seControlSeparator = 3,
	}

	/// <summary>Values used to specify when an Add-In will be unloaded.</summary>
	public enum SeDisconnectMode
	{
		/// <summary>Add-In is unloaded at Solid Edge shutdown.</summary>
		seDisconnectAtShutdown = 1,
		/// <summary>Add-In is unloaded by user action.</summary>
		seDisconnectByUser = 2,
		/// <summary>Add-In is unloaded externally.</summary>
		seDisconnectExternally = 3,
	}

	/// <summary>Flag used to indicate the type of a feature add event.</summary>
	public enum SeFeatureAddFlag
	{
		/// <summary>Indicates a newly added feature.</summary>
		seNew = 1,
		/// <summary>Indicates a feature has been unsuppressed.</summary>
		seUnSuppress = 2,
		/// <summary>Indicates a feature has been unsuppressed up to a specific point.</summary>
		seUnSuppressUpTo = 3,
		/// <summary>Indicates a newly added pattern item.</summary>
		seNewPatternItem = 4,
		/// <summary>Indicates a pattern item has been unsuppressed.</summary>
		seUnSuppressPatternItem = 5,
	}

	/// <summary>Flag used to indicate the type of a feature delete event.</summary>
	public enum SeFeatureDeleteFlag
	{
		/// <summary>Indicates a permanent deletion of a feature.</summary>
		sePermanent = 1,
		/// <summary>Indicates a feature has been suppressed.</summary>
		seSuppress = 2,
		/// <summary>Indicates a feature has been suppressed down to a specific point.</summary>
		seSuppressDownTo = 3,
		/// <summary>Indicates a permanent deletion of a pattern item.</summary>
		sePermanentPatternItem = 4,
		/// <summary>Indicates a pattern item has been suppressed.</summary>
		seSuppressPatternItem = 5,
	}

	/// <summary>Flag used to indicate the type of a feature modify event.</summary>
	public enum SeFeatureModifyFlag
	{
		/// <summary>Indicates a schema change to a feature.</summary>
		seSchemaChanged = 1,
		/// <summary>Indicates a direct input change has occurred.</summary>
		seDirectInputsChanged = 2,
		/// <summary>Indicates a reorder of a feature.</summary>
		seReordered = 3,
	}

	/// <summary>SeImageQualityType.</summary>
	public enum SeImageQualityType
	{
		/// <summary>seImageQualityLow.</summary>
		seImageQualityLow = 1,
		/// <summary>seImageQualityMedium.</summary>
		seImageQualityMedium = 2,
		/// <summary>seImageQualityHigh.</summary>
		seImageQualityHigh = 3,
	}

	/// <summary>SeObjectType.</summary>
	public enum SeObjectType
	{
		/// <summary>seObjectNamedViews.</summary>
		seObjectNamedViews = 1,
		/// <summary>seObjectViewStyles.</summary>
		seObjectViewStyles = 2,
		/// <summary>seObjectFaceStyles.</summary>
		seObjectFaceStyles = 3,
	}

	/// <summary>SeRenderModeType.</summary>
	public enum SeRenderModeType
	{
		/// <summary>seRenderModeWireframe.</summary>
		seRenderModeWireframe = 1,
		/// <summary>seRenderModeOutline.</summary>
		seRenderModeOutline = 2,
		/// <summary>seRenderModeVHL.</summary>
		seRenderModeVHL = 3,
		/// <summary>seRenderModeSmooth.</summary>
		seRenderModeSmooth = 4,
		/// <summary>seRenderModeSmoothVHL.</summary>
		seRenderModeSmoothVHL = 5,
		/// <summary>seRenderModePhong.</summary>
		seRenderModePhong = 6,
		/// <summary>seRenderModeRayTraced.</summary>
		seRenderModeRayTraced = 7,
	}
}
