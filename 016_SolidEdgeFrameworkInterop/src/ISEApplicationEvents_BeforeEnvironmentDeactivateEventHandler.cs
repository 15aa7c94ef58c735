/*
 * Handler signature for environment deactivation; the environment arrives as an IDispatch COM
 * object.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ISEApplicationEvents_BeforeEnvironmentDeactivateEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theEnvironment);
}
