/*
 * Document workflow states as server integers; zero, the default, is igStatusAvailable.
 */
namespace SolidEdge.Framework.Interop
{
    public enum DocumentStatus
    {

        igStatusAvailable = 0,

        igStatusInWork = 1,

        igStatusInReview = 2,

        igStatusReleased = 3,

        igStatusBaselined = 4,

        igStatusObsolete = 5,
    }
}
