/*
 * Document kinds as server integer codes. Numbering starts at 1, so default(DocumentTypeConstants)
 * names no member.
 */
namespace SolidEdge.Framework.Interop
{
    public enum DocumentTypeConstants
    {

        igPartDocument = 1,

        igDraftDocument = 2,

        igAssemblyDocument = 3,

        igSheetMetalDocument = 4,

        igUnknownDocument = 5,

        igWeldmentDocument = 6,

        igWeldmentAssemblyDocument = 7,
    }
}
