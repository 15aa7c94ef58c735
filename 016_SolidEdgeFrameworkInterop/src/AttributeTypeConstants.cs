/*
 * Type tags for attribute values, with explicit and non-contiguous numbers: 2 to 8, 11, 0x10 and
 * 0x40. None is 0, so default(AttributeTypeConstants) names no member.
 */
namespace SolidEdge.Framework.Interop
{
    public enum AttributeTypeConstants
    {
        seByte = 0x10,
        seInteger = 2,
        seLong = 3,
        seSingle = 4,
        seDouble = 5,
        seCurrency = 6,
        seDate = 7,
        seStringANSI = 8,
        seStringUnicode = 0x40,
        seBoolean = 11
    }
}
