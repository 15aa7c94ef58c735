/*
 * Two answers applied to all files: 0 declines overwriting and 1 accepts it.
 */
namespace SolidEdge.Framework.Interop
{
    public enum OverWriteFilesOption
    {
        NoToAll = 0,
        YesToAll = 1
    }
}
