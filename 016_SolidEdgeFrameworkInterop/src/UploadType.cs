/*
 * Names two upload kinds; DeepUploadType is zero, the default.
 */
namespace SolidEdge.Framework.Interop
{
    public enum UploadType
    {
        
        DeepUploadType = 0,
        
        ShallowUploadType = 1,
    }
}
