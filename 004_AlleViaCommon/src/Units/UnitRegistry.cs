using System;

namespace AlleVia.Common.Units
{
    [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    public class ParseValueEventargs : EventArgs
    {
    }
}
