/*
 * Writes a Size as "(Width,Height)" and parses it back by trimming the parentheses and splitting
 * on commas. Any parse or index failure becomes a GeneralException naming the input.
 */
using System;
using System.Drawing;
using System.Linq;

namespace AlleVia.Common.Persistence
{
    public class SizeParser : IObjectParser
    {
        public string GetParsableText(object instance)
        {
            var size = (Size)instance;
            return "(" + size.Width + "," + size.Height + ")";
        }

        public object ParseObject(string data)
        {
            try
            {
                // Parentheses are optional because only the ends are trimmed, so "3,4" also
                // parses.
                var spl = data.TrimStart('(').TrimEnd(')').Split(',');
                return new Size(int.Parse(spl[0]), int.Parse(spl[1]));
            }
            catch (Exception)
            {
                throw new GeneralException("Could not parse Size from '{0}'", data);
            }
        }
    }
}
