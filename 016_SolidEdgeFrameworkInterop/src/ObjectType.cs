/*
 * Gives names to fixed 32-bit integer codes for object kinds. The codes are not sequential or
 * ordered and include negatives, so code must compare against named members rather than use
 * ranges, arithmetic or array indexing. A cast from any int succeeds even when no member matches,
 * so use Enum.IsDefined to detect an unknown code. For example, (ObjectType)(-1876241792) is
 * igCircle2d, while a value not listed stays a bare number.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.InteropServices;

    public enum ObjectType
    {
        igAngularRelation3d = 1290792304,
        /// <summary>
        /// Negative values are valid members. If a code arrives as a uint, cast it unchecked to int
        /// before converting, because a value above int.MaxValue overflows in a checked context.
        /// </summary>
        igArc2d = -1654322688,
        igAsmRefPlane = -1442041198,
        igAxialRelation3d = 1472929712,
        igBalloon = 384307874,
        igBoltHoleCircle = -1157564964,
        igBoundary2d = 515045920,
        igBsplineCurve2d = -1803336960,
        igCamFollowerRelation3d = -1356510324,
        igCenterLine = 505332097,
        igCenterMark = 505332096,
        igChamferRelation2d = 1650559520,
        igCircle2d = -1876241792,
        igCircularPattern2d = 161169008,
        igColinearRelation2d = -1337543801,
        igComplexString2d = 928044128,
        igComponentImage2d = -1362100758,
        igComponentSketch = -1272438573,
        igConcentricRelation2d = 1679388272,
        igCuttingPlane = -987770656,
        igDatumFrame = -1727514096,
        igDatumPoint = -1927130447,
        igDatumTarget = 1370023760,
        igDetailEnvelope = -1650313040,
        igDimension = 488188096,
        igDividedPart = -1940558319,
        igDrawingView = 1298446368,
        igEllipse2d = -1555480560,
        igEllipticalArc2d = -566911424,
        igEqualRelation2d = -1337543803,
        igFamilyMember = 640059719,
        /// <summary>
        /// TypeLibVar 0xc0 combines TypeLibVarFlags.FHidden (0x40) and FRestricted (0x80), marking
        /// this name hidden and restricted in the type library. It shares the value 77832960 with
        /// the next member, so ToString or Enum.GetName on that value may return either name. A
        /// switch also cannot have case labels for both.
        /// </summary>
        [TypeLibVar((short) 0xc0)]
        igFeatureContolFrame = 77832960,
        /// <summary>
        /// This has the same value as the previous member, so the two compare equal and either name
        /// matches a 77832960 code.
        /// </summary>
        igFeatureControlFrame = 77832960,
        igFilletRelation2d = -367594016,
        igFittedCurve2d = -822504112,
        igFixRelation2d = -902087584,
        igGearRelation3d = -1244417873,
        igGroundRelation3d = 1959028688,
        igGroup = -637360432,
        igHole2d = 82322336,
        igHorizontalAlignRelation2d = -401894992,
        igHorizontalRelation2d = -280074960,
        igImage2d = 2018227021,
        igIntersectRelation2d = 1166881824,
        igKeyPointRelation2d = 768508992,
        igLeader = 1421415312,
        igLine2d = 760091584,
        igLineString2d = -126503776,
        igLinkRelation2d = 1650559521,
        igParallelRelation2d = 463670656,
        igPart = -1879909117,
        igPerpendicularRelation2d = 640124384,
        igPlanarRelation3d = -2058948880,
        igPoint2d = -1728529392,
        igPointOnRelation2d = 273497200,
        igPointRelation3d = -31813184,
        igRectangularPattern2d = -318384800,
        igReference = -768828720,
        igRefAxis = -961115504,
        igRefPlane = 732824896,
        igSetRelation2d = 769466240,
        igSheetView = -945616692,
        igSmartFrame2d = 1532309040,
        igSubAssembly = -1879909116,
        igSubOccurrence = -1020639365,
        igSurfaceFinishTexture = 1546072208,
        igSymbol2d = 1906059870,
        igSymmetricRelation2d = -1337543808,
        igTangentRelation2d = 709097856,
        igTangentRelation3d = 918452310,
        igTextBox = 2004510816,
        igTopologyReference = 1820054840,
        igTube = 1453593158,
        igVariable = 1984425411,
        igVerticalAlignRelation2d = -1179755088,
        igVerticalRelation2d = -83892864,
        igWeldSymbol = -42581280,
        seAssemblyBodies = 1900166059,
        seAssemblyBody = -1873862129,
        seAssemblyGroup = 676108639,
        seAssemblyGroups = -2004545918,
        seArcSegment = -1796011174,
        seComponentLayout = 2038767277,
        seConfiguration = 2079619202,
        seCurveSegment = 1430040056,
        seDVArc2d = -1804156302,
        seDVBSplineCurve2d = 1550814640,
        seDVCircle2d = -2074243498,
        seDVEllipse2d = -429893932,
        seDVEllipticalArc2d = -1799795820,
        seDVLine2d = 877758166,
        seDVLineString2d = 1720171476,
        seDVPoint2d = 206852904,
        seLayout = 911078209,
        seLineSegment = 1453593156,
        seOccurrences = -825730197,
        seSegmentAngularRelation3d = -1887087796,
        seSegmentDirectionRelation3d = 1491687901,
        seSegmentDistanceRelation3d = 1491687902,
        seSegmentPointRelation3d = 1491687900,
        seSegmentRadiusRelation3d = -1607610092,
        seSegmentTangentRelation3d = 1576341804,
        seSelectSet = -586046304,
        igSketch = 1689979564,
        seSubassemblyBodies = -794120783,
        seSubassemblyBody = 1233590176,
        seVirtualComponent = 1890705030,
        seVirtualComponentOccurrence = -1170758697,
        igViewPlane = -1454771360
    }
}
