using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    /// <summary>
    /// theCommandID is passed as a raw int with no range check.
    /// </summary>
    [ComVisible(false)]
    [TypeLibType((short)0x10)]
    public delegate void DISEApplicationEvents_AfterCommandRunEventHandler(int theCommandID);
}
