/*
 * Declares a one-method sink that decides whether a graphic object may be located. The handler
 * gets the object as IDispatch and reports its decision in vbValid.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	[Guid("27FFD566-B818-43C1-90FB-AD85188C1B62")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[ComImport]
	public interface ISELocateFilterEvents
	{
		/// <summary>
		/// vbValid is an out parameter, so every call must assign it, including calls for objects
		/// the handler does not care about.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Filter([In][MarshalAs(UnmanagedType.IDispatch)] object pGraphicDispatch, out bool vbValid);
	}
}
