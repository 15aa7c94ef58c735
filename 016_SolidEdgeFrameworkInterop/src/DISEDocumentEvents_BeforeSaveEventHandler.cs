using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    /// <summary>
    /// Takes no parameters, which matches BeforeSave, DispId 2.
    /// </summary>
    [ComVisible(false)]
    [TypeLibType((short)0x10)]
    public delegate void DISEDocumentEvents_BeforeSaveEventHandler();
}
