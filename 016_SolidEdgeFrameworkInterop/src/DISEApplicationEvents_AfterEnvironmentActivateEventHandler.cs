/*
 * Handler signature for AfterEnvironmentActivate. The environment arrives as an IDispatch object.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [ComVisible(false)]
    public delegate void DISEApplicationEvents_AfterEnvironmentActivateEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theEnvironment);
}
