using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    /// <summary>
    /// KeyAscii is by reference, so a handler can change or clear the character.
    /// </summary>
    [TypeLibType((short)0x10)]
    [ComVisible(false)]
    public delegate void DISECommandEvents_KeyPressEventHandler(ref short KeyAscii);
}
