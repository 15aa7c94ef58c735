/*
 * Round-trips Guid values through their default hyphenated text; malformed text makes Guid.Parse
 * throw.
 */
using System;

namespace AlleVia.Common.Persistence
{
    public class GuidParser : IObjectParser
    {
        public string GetParsableText(object instance)
        {
            return ((Guid)instance).ToString();
        }

        public object ParseObject(string data)
        {
            return Guid.Parse(data);
        }
    }
}
