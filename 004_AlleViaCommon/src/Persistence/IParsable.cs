/*
 * Pairs text output through ToParsableText with reading back through Parse.
 */
using System;

namespace AlleVia.Common.Persistence
{
    public interface IParsable
    {
        void Parse(string value);
        string ToParsableText();
    }
}
