/*
 * Names notification conditions as integer codes 0 to 4, declared out of numeric order.
 */
namespace SolidEdge.Framework.Interop
{
    public enum NotifyOption
    {
        igNoNotify = 3,
        igNotifyWhenAvailable = 2,
        igNotifyWhenExclusive = 4,
        igNotifyWhenReadable = 0,
        igNotifyWhenWriteable = 1
    }
}
