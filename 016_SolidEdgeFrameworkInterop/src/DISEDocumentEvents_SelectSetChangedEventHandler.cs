/*
 * Handler signature for SelectSetChanged. The selection set arrives as an IDispatch object.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [ComVisible(false)]
    public delegate void DISEDocumentEvents_SelectSetChangedEventHandler([MarshalAs(UnmanagedType.IDispatch)] object SelectSet);
}
