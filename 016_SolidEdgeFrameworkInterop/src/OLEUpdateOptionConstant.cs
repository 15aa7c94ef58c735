/*
 * Integer codes 0 to 2 naming automatic, frozen and manual OLE updating.
 */
namespace SolidEdge.Framework.Interop
{
    public enum OLEUpdateOptionConstant
    {
        igOLEAutomatic = 0,
        igOLEFrozen = 1,
        igOLEManual = 2
    }
}
