/*
 * Declares the managed view of two COM mouse interfaces. ISEMouse has properties that are read and
 * set on the native object, plus two locate-filter calls. ISEMouseEvents has six callbacks, each
 * carrying button, shift state, X/Y/Z coordinates, a window, a key point type and a graphic. Both
 * interfaces are IUnknown-based (InterfaceType 1), so the runtime calls members by vtable slot in
 * declaration order, not by DispId. No state is held on the managed side, so every read of a
 * Last... property is a separate call into the native object.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
	/// <summary>
	/// The Guid is the interface ID the runtime asks the native object for. ComImport marks the
	/// implementation as native, and TypeLibType 256 is the OLE-automation flag.
	/// </summary>
	[Guid("F3484608-2AF7-11D1-BA2F-080036230602")]
	[TypeLibType(256)]
	[InterfaceType(1)]
	[ComImport]
	public interface ISEMouse
	{
		/// <summary>
		/// Members must stay in this order because each getter and setter takes the next vtable
		/// slot. Moving or inserting one would send every later call to the wrong native method.
		/// </summary>
		[DispId(1610678272)]
		int ScaleMode
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: In]
			set;
		}

		[DispId(1610678274)]
		bool EnabledMove
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: In]
			set;
		}

		[DispId(1610678276)]
		object LastEventWindow
		{
			// The window comes back as an IDispatch pointer typed only as object. Callers must
			// cast it to a typed interface or use late binding to reach its members.
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.IDispatch)]
			get;
		}

		[DispId(1610678277)]
		object LastUpEventWindow
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.IDispatch)]
			get;
		}

		[DispId(1610678278)]
		object LastDownEventWindow
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.IDispatch)]
			get;
		}

		[DispId(1610678279)]
		object LastMoveEventWindow
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.IDispatch)]
			get;
		}

		/// <summary>
		/// Shift values are handed back as the native short codes, with no managed translation or
		/// range check.
		/// </summary>
		[DispId(1610678280)]
		short LastEventShift
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610678281)]
		short LastUpEventShift
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610678282)]
		short LastDownEventShift
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610678283)]
		short LastMoveEventShift
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		/// <summary>
		/// Button values, like shift values, are returned as raw short codes from the native
		/// object.
		/// </summary>
		[DispId(1610678284)]
		short LastEventButton
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610678285)]
		short LastUpEventButton
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610678286)]
		short LastDownEventButton
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610678287)]
		short LastMoveEventButton
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		/// <summary>
		/// X, Y and Z are three separate native calls. Reading a full point takes three round
		/// trips, and no snapshot is taken on the managed side.
		/// </summary>
		[DispId(1610678288)]
		double LastEventX
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610678289)]
		double LastEventY
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610678290)]
		double LastEventZ
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610678291)]
		double LastUpEventX
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610678292)]
		double LastUpEventY
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610678293)]
		double LastUpEventZ
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610678294)]
		double LastDownEventX
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610678295)]
		double LastDownEventY
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610678296)]
		double LastDownEventZ
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610678297)]
		double LastMoveEventX
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610678298)]
		double LastMoveEventY
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610678299)]
		double LastMoveEventZ
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610678300)]
		int WindowTypes
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: In]
			set;
		}

		[DispId(1610678302)]
		int LastEventType
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610678303)]
		bool EnabledDrag
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: In]
			set;
		}

		[DispId(1610678305)]
		int LocateMode
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: In]
			set;
		}

		[DispId(1610678307)]
		int DynamicsMode
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: In]
			set;
		}

		[DispId(1610678309)]
		int PauseLocate
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		/// <summary>
		/// ClearLocateFilter and AddToLocateFilter carry no DispId. Like every member here, they
		/// are reached by vtable position, which their place at the end of the interface fixes.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void ClearLocateFilter();

		/// <summary>
		/// lFilter is passed by value as a 32-bit int, with no managed check on its range.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void AddToLocateFilter([In] int lFilter);
	}

	/// <summary>
	/// This is the callback interface the native side invokes with mouse events. It is also
	/// IUnknown-based, so a managed implementation must keep the six methods in this order and with
	/// these exact parameter lists.
	/// </summary>
	[Guid("19466B48-2A10-11D1-BA2E-080036230602")]
	[TypeLibType(256)]
	[InterfaceType(1)]
	[ComImport]
	public interface ISEMouseEvents
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		void MouseDown([In] short sButton, [In] short sShift, [In] double dX, [In] double dY, [In] double dZ, [In][MarshalAs(UnmanagedType.IDispatch)] object pWindowDispatch, [In] int lKeyPointType, [In][MarshalAs(UnmanagedType.IDispatch)] object pGraphicDispatch);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void MouseUp([In] short sButton, [In] short sShift, [In] double dX, [In] double dY, [In] double dZ, [In][MarshalAs(UnmanagedType.IDispatch)] object pWindowDispatch, [In] int lKeyPointType, [In][MarshalAs(UnmanagedType.IDispatch)] object pGraphicDispatch);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void MouseMove([In] short sButton, [In] short sShift, [In] double dX, [In] double dY, [In] double dZ, [In][MarshalAs(UnmanagedType.IDispatch)] object pWindowDispatch, [In] int lKeyPointType, [In][MarshalAs(UnmanagedType.IDispatch)] object pGraphicDispatch);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void MouseClick([In] short sButton, [In] short sShift, [In] double dX, [In] double dY, [In] double dZ, [In][MarshalAs(UnmanagedType.IDispatch)] object pWindowDispatch, [In] int lKeyPointType, [In][MarshalAs(UnmanagedType.IDispatch)] object pGraphicDispatch);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void MouseDblClick([In] short sButton, [In] short sShift, [In] double dX, [In] double dY, [In] double dZ, [In][MarshalAs(UnmanagedType.IDispatch)] object pWindowDispatch, [In] int lKeyPointType, [In][MarshalAs(UnmanagedType.IDispatch)] object pGraphicDispatch);

		/// <summary>
		/// Only MouseDrag adds a short DragState, and it sits before lKeyPointType. Its arguments
		/// therefore do not line up position-for-position with the other five callbacks.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void MouseDrag([In] short sButton, [In] short sShift, [In] double dX, [In] double dY, [In] double dZ, [In][MarshalAs(UnmanagedType.IDispatch)] object pWindowDispatch, [In] short DragState, [In] int lKeyPointType, [In][MarshalAs(UnmanagedType.IDispatch)] object pGraphicDispatch);
	}
}
