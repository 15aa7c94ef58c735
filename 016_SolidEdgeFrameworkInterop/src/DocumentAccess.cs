/*
 * Access modes sent as integers; the default zero is igReadWrite.
 */
namespace SolidEdge.Framework.Interop
{
    public enum DocumentAccess
    {

        igReadWrite = 0,

        igReadOnly = 1,

        igReadExclusive = 2,
    }
}
