/*
 * Converts Color values to text and back: known colors become their KnownColor name, other named
 * colors their name, and all others a signed ARGB integer. Parsing tries a known name, then an
 * integer, then a plain name.
 */
using System;
using System.Drawing;

namespace AlleVia.Common.Persistence
{
    public class ColorParser : IObjectParser
    {
        public string GetParsableText(object instance)
        {
            var val = (Color)instance;
            if (val.IsKnownColor) return val.ToKnownColor().ToString();//returns the known color name
            else if (val.IsNamedColor) return val.Name;
            else return val.ToArgb().ToString();
        }

        public object ParseObject(string data)
        {
            KnownColor knownColor;
            // IsDefined rejects numeric text outside the enum's values, such as the ARGB string
            // "-65536" (opaque red), so that text reaches the int branch.
            if (Enum.TryParse(data, out knownColor) && Enum.IsDefined(typeof(KnownColor), knownColor))
                return Color.FromKnownColor(knownColor);
            var argb = default(int);
            if (int.TryParse(data, out argb))
                return Color.FromArgb(argb);
            return Color.FromName(data);
        }
    }
}
