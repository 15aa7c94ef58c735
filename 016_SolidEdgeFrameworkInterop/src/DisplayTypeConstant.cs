/*
 * Integer display modes for the COM server; -1 marks none specified.
 */
namespace SolidEdge.Framework.Interop
{
    public enum DisplayTypeConstant
    {

        igNotSpecifiedDisplay = -1,

        igContentsDisplay = 0,

        igIconDisplay = 1,
    }
}
