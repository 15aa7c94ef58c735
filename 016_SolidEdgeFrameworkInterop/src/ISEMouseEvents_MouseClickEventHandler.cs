/*
 * Delegate whose parameters mirror ISEMouseEvents.MouseClick exactly; ComVisible(false) keeps it
 * out of COM type export.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
	[ComVisible(false)]
	public delegate void ISEMouseEvents_MouseClickEventHandler([In] short sButton, [In] short sShift, [In] double dX, [In] double dY, [In] double dZ, [In][MarshalAs(UnmanagedType.IDispatch)] object pWindowDispatch, [In] int lKeyPointType, [In][MarshalAs(UnmanagedType.IDispatch)] object pGraphicDispatch);
}
