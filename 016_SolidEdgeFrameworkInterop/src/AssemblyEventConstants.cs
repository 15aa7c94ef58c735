/*
 * Declares one constant set to 1, so the enum's default value 0 matches no named member.
 */
namespace SolidEdge.Framework.Interop
{
    public enum AssemblyEventConstants
    {
        seAssemblyOccurrenceReplace = 1
    }
}
