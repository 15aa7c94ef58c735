/*
 * Handler signature for environment activation; the environment arrives as an IDispatch COM
 * object, and ComVisible(false) keeps the delegate hidden from COM.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ISEApplicationEvents_AfterEnvironmentActivateEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theEnvironment);
}
