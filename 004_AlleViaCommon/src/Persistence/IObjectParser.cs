using System;

namespace AlleVia.Common.Persistence
{
    public interface IObjectParser
    {
        /// <summary>
        /// Convert object instance to a string parsable by ObjectParser
        /// </summary>
        string GetParsableText(object instance);

        /// <summary>
        /// Convert string to instance of a sub parser class
        /// </summary>
        object ParseObject(string data);
    }
}
