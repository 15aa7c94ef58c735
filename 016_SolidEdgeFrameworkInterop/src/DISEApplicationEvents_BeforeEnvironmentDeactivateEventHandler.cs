/*
 * Handler signature for BeforeEnvironmentDeactivate. The environment arrives as an IDispatch
 * object.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [ComVisible(false)]
    public delegate void DISEApplicationEvents_BeforeEnvironmentDeactivateEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theEnvironment);
}
