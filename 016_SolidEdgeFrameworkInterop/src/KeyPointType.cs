/*
 * Key-point kinds as bit values; igKeyPointEnd gets 2 implicitly after igKeyPointStart = 1, so
 * each member is a distinct single bit.
 */
namespace SolidEdge.Framework.Interop
{
	public enum KeyPointType
	{
		igKeyPointStart = 1,
		igKeyPointEnd,
		igKeyPointCenter = 4,
		igKeyPointMajorAxis = 8,
		igKeyPointMinorAxis = 0x10,
		igKeyPointMiddle = 0x20,
		igKeyPointPointOnly = 0x40,
		igKeyPointHorizontalSilhouette = 0x80,
		igKeyPointVerticalSilhouette = 0x100,
		igKeyPointInteriorNode = 0x200,
		igKeyPointInteriorPole = 0x400,
		igKeyPointNonDefining = 0x4000,
		igKeyPointCallback = 0x8000
	}
}
