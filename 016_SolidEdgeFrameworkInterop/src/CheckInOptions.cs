/*
 * Two options. DoNotCheckInOption is 0 and so is the default value.
 */
namespace SolidEdge.Framework.Interop
{
    public enum CheckInOptions
    {
        DoNotCheckInOption = 0,
        UploadAndCheckInOption = 1
    }
}
