using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    /// <summary>
    /// Takes no parameters, which matches AfterSave, DispId 3, on the document events.
    /// </summary>
    [ComVisible(false)]
    [TypeLibType((short)0x10)]
    public delegate void DISEDocumentEvents_AfterSaveEventHandler();
}
