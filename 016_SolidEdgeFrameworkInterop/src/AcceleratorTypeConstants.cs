/*
 * Lists the values the Accelerator Type property reports, numbered 1 through 7.
 */
namespace SolidEdge.Framework.Interop
{
	public enum AcceleratorTypeConstants
	{
		seExecutable = 1,
		seEmbeded = 2,
		seServerInPlace = 3,
		seContainerInPlace = 4,
		seMainFrame = 5,
		seServerInPlaceLink = 6,
		seContainerInPlaceLink = 7
	}
}
