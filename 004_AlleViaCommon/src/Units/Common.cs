/*
 * Obsolete enums describe typed values: property kinds, variable types, unit classes, units,
 * interval support and number format, plus a parse-event delegate. A second namespace adds a
 * three-way direction nested in Limit and two obsolete contracts, one for typed IDs and one for a
 * disposable file archive.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using System.Windows.Forms;
using System.Collections;
using AlleVia.Common.Persistence;
using System.IO;
using AlleVia.Common.Threading;



namespace AlleVia.Common.Units
{
 /// <summary>
 /// The values are distinct bits (1, 2, 64, 128), so they can be combined with OR; for example
 /// MANDATORY | CUSTOM gives 3. No Flags attribute is applied.
 /// </summary>
 [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    public enum Prop_Type
    {
        MANDATORY = 1,
        CUSTOM = 2,
        SPECIAL = 64,
        AUTO_GENERATED = 128,

    }
 [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    public enum Var_Type
    {
        EMPTY = 0,
        STR = 30,
        DAT = 64,
        DBL = 5,
        BOOL = 11

    }
 /// <summary>
 /// The numbering has gaps. Text-like classes use 0 to 4, physical quantities 5 to 23, electrical
 /// and other kinds 50 to 56, DOUBLE 110 and CUSTOM 127. Declaration order does not change these
 /// values.
 /// </summary>
 [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    public enum Unit_Class
    {
        /// <summary>No Unit</summary>
        EMPTY = 0,
        TEXT = 1,
        DAT = 2,
        BOOL = 3,
        /// <summary>Some defines no Unit</summary>
        NULL = 4,
        CUSTOM = 127,
        ANGLE = 5,
        TIME = 6,
        LENGTH = 7,
        AREA = 8,
        VOLUME = 9,
        VELOCITY = 10,
        ACCELERATION = 11,
        FLOW = 12,
        MASS = 13,
        DENSITY = 14,
        FORCE = 15,
        MOMENT = 16,
        INERTIA = 17,
        PRESSURE = 18,
        WORK = 19,
        POWER = 20,
        VISCOSITY = 21,
        TEMPERATURE = 22,
        LENGTH_DENSITY = 23,
        VOLTAGE = 50,
        CURRENT = 51,
        RESISTANCE = 52,
        CONDUCTIVITY = 53,
        CURRENCY = 54,
        COLOR = 55,
        PERCENT = 56,

        DOUBLE = 110
    }

 /// <summary>
 /// Values repeat across groups, so a number names a unit only together with its Unit_Class. For
 /// example, 1 is DEFAULT, m, deg, m2, m3, sec, g, V and A, and 2 is mm, rad, mm2, mm3, min, kg, kV
 /// and mA.
 /// </summary>
 [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    public enum Unit
    {
        /// <summary>No Unit defined</summary>
        EMPTY = 0,
        /// <summary>Standard unit</summary>
        DEFAULT = 1,
        m = 1,
        mm = 2,
        inch = 3,
        ft = 4,

        deg = 1,
        rad = 2,
        gr = 3,
        grad = 4,

        m2 = 1,
        mm2 = 2,
        inch2 = 3,
        ft2 = 4,
        AWG = 5,

        m3 = 1,
        mm3 = 2,
        inch3 = 3,
        ft3 = 4,
        l = 5,

        sec = 1,
        min = 2,
        h = 3,

        g = 1,
        kg = 2,
        t = 3,
        lb = 4,

        V = 1,
        kV = 2,
        mV = 3,
        uV = 4,

        A = 1,
        kA = 2,
        mA = 3,

        /// <summary>Custom</summary>
        CUSTOM = 127
    }

 [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    public enum Interval_Support
    {
        NONE = 0,
        ALLOW = 1,
        DEMAND = 2,

    }

 [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    public enum Val_Format
    {
        EMPTY = 0,
        COMMON = 1,
        FRACTION = 2,
    }

 [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    public delegate void ParseHandler(object sender, ParseValueEventargs e);
}

namespace AlleVia.Common
{
    #region Allevia.Framework.Limit
    public static class Limit
    {
        public enum DirectionEnum
        {
            /// <summary>
            /// Left is 0, so default(DirectionEnum) is Left, not None.
            /// </summary>
            Left, None, Right
        }
    }
    #endregion

    [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    public interface IIdentifiable<TID>
    {
        TID ID { get; set; }
    }

    /// <summary>
    /// A disposable archive whose file names are listed through filters and whose files are opened
    /// as streams.
    /// </summary>
    [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    public interface IArchive : IDisposable
    {
        Stream ReadFile(string filename);
        void Load();
        string[] GetFiles(IEnumerable<string> filters);
        string Name { get; }
    }
}
