/*
 * Writes a Point as "(X,Y)" and reads it back by trimming the parentheses and splitting on commas.
 * Any failure is rethrown as GeneralException carrying the input.
 */
using System;
using System.Drawing;
using System.Linq;

namespace AlleVia.Common.Persistence
{
    public class PointParser : IObjectParser
    {
        public string GetParsableText(object instance)
        {
            var pt = (Point)instance;
            return "(" + pt.X + "," + pt.Y + ")";
        }

        public object ParseObject(string data)
        {
            try
            {
                var spl = data.TrimStart('(').TrimEnd(')').Split(',');
                // Fields after the second are ignored: "(1,2,3)" yields (1,2), while "(1)" fails
                // on spl[1].
                return new Point(int.Parse(spl[0]), int.Parse(spl[1]));
            }
            catch (Exception)
            {
                throw new GeneralException("Could not parse Point from '{0}'", data);
            }
        }
    }
}
