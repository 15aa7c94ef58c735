/*
 * Codes for OLE insertion kinds, where -1 defers to symbol preferences and no member takes the
 * value 2.
 */
namespace SolidEdge.Framework.Interop
{
    public enum OLEInsertionTypeConstant
    {
        igOLEEmbedded = 1,
        igOLELinked = 0,
        igOLENone = 3,
        igOLESharedEmbedded = 4,
        igUseSymbolPreferences = -1
    }
}
