/*
 * Builds a table of unit classes, each with numbered units and a ratio of units per base unit, and
 * turns user text into property values. The constructor fills one UnitClass per Unit_Class value
 * from the static UNITS table, and both Parse methods read those classes: the first picks a class
 * for a new Property from the shape of its text, and the second stores text into an existing
 * Property's ValueHolder. Numbers are stored in the base unit, together with the ID of the unit
 * the text named. PropDefArray hands out one shared PropDef per type, name and class, creating it
 * on first request under a lock.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;

namespace AlleVia.Common.Units
{
    /// <summary>
    /// The unit classes with their units (ID as in the Unit enum, ratio = units per base unit),
    /// and the parsing of "number unit" texts into a Property.
    /// </summary>
    [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    public class UnitClassHolder
    {
        /// <summary>
        /// Parse(name, value, type) compares texts with these two case-insensitively, so "true" and
        /// "FALSE" also choose BOOL.
        /// </summary>
        public const string TRUE_STRING = "True";
        public const string FALSE_STRING = "False";

        /// <summary>
        /// Matches one number followed by an optional unit name: "12,5mm" gives num "12,5" and unit
        /// "mm", and "-1e3 V" gives "-1e3" and "V", while "12 m m" fails because the unit may hold
        /// no space.
        /// </summary>
        private static readonly Regex NUMBER_UNIT = new Regex(@"^\s*(?<num>[-+]?(\d+([.,]\d*)?|[.,]\d+)([eE][-+]?\d+)?)\s*(?<unit>\S*)\s*$");

        /// <summary>
        /// Unit names and ratios per class; classes not listed have one unit without a name.
        /// AWG is a gauge, not a multiple: its ratio 0 makes GetDisplayValue show the text.
        /// </summary>
        private static readonly Dictionary<Unit_Class, Tuple<string[], double[]>> UNITS = new Dictionary<Unit_Class, Tuple<string[], double[]>>
        {
            { Unit_Class.LENGTH, Tuple.Create(new[] { "m", "mm", "inch", "ft" }, new[] { 1, 1000, 1 / 0.0254, 1 / 0.3048 }) },
            { Unit_Class.ANGLE, Tuple.Create(new[] { "deg", "rad", "gr" }, new[] { 1, Math.PI / 180, 400.0 / 360 }) },
            { Unit_Class.AREA, Tuple.Create(new[] { "m2", "mm2", "inch2", "ft2", "AWG" }, new[] { 1, 1e6, 1 / 0.00064516, 1 / 0.09290304, 0 }) },
            { Unit_Class.VOLUME, Tuple.Create(new[] { "m3", "mm3", "inch3", "ft3", "l" }, new[] { 1, 1e9, 1 / 0.000016387064, 1 / 0.028316846592, 1000 }) },
            { Unit_Class.TIME, Tuple.Create(new[] { "sec", "min", "h" }, new[] { 1, 1 / 60.0, 1 / 3600.0 }) },
            { Unit_Class.MASS, Tuple.Create(new[] { "g", "kg", "t", "lb" }, new[] { 1, 1e-3, 1e-6, 1 / 453.59237 }) },
            { Unit_Class.VOLTAGE, Tuple.Create(new[] { "V", "kV", "mV", "uV" }, new[] { 1, 1e-3, 1e3, 1e6 }) },
            { Unit_Class.CURRENT, Tuple.Create(new[] { "A", "kA", "mA" }, new[] { 1, 1e-3, 1e3 }) },
            { Unit_Class.PERCENT, Tuple.Create(new[] { "%" }, new[] { 1.0 }) },
        };

        /// <summary>
        /// Filled once by the constructor, with one entry per Unit_Class value; both Parse methods
        /// look classes and units up here.
        /// </summary>
        private readonly Dictionary<Unit_Class, UnitClass> _classes = new Dictionary<Unit_Class, UnitClass>();

        protected UnitClassHolder()
        {
            foreach (Unit_Class uc in Enum.GetValues(typeof(Unit_Class)))
            {
                var cls = new UnitClass(uc) { Name = uc.ToString() };
                Type t = cls.RuntimeType;
                // bool, DateTime and string map to their own kinds, and every other runtime type,
                // Color included, maps to DBL.
                cls.DataType = t == typeof(bool) ? Var_Type.BOOL : t == typeof(DateTime) ? Var_Type.DAT : t == typeof(string) ? Var_Type.STR : Var_Type.DBL;
                Tuple<string[], double[]> units;
                // A class missing from UNITS still gets one nameless unit with ID 1 and ratio 1.
                if (!UNITS.TryGetValue(uc, out units))
                    units = Tuple.Create(new[] { "" }, new[] { 1.0 });
                // IDs count from 1 in table order, so LENGTH has m=1, mm=2, inch=3 and ft=4;
                // vh.UNIT and cls.Units[unit] in Parse use these IDs.
                for (int i = 0; i < units.Item1.Length; i++)
                    cls.Units.Add(i + 1, new UnitDef { ID = i + 1, Name = units.Item1[i], Ratio = units.Item2[i], Owner = cls });
                _classes[uc] = cls;
            }
        }

        /// <summary>
        /// Returns the field itself, not a copy, so later Parse calls see any changes made through
        /// it.
        /// </summary>
        public IDictionary<Unit_Class, UnitClass> Classes => _classes;

        /// <summary>
        /// A property whose class the text chooses: a number with a unit name of a class, a bare
        /// number (DOUBLE), a boolean text (BOOL), anything else TEXT.
        /// </summary>
        public Property Parse(string name, string value, Prop_Type type)
        {
            Unit_Class uc = Unit_Class.TEXT;
            Match m = NUMBER_UNIT.Match(value ?? "");
            if (m.Success)
            {
                string unit = m.Groups["unit"].Value;
                // Only classes listed in UNITS are searched, and names are compared
                // case-sensitively; each name occurs in one class only. So "5 kV" gives VOLTAGE,
                // "5 KV" or "5 furlong" gives TEXT, and a bare "42" gives DOUBLE.
                uc = unit == "" ? Unit_Class.DOUBLE
                    : _classes.Values.Where(c => UNITS.ContainsKey(c.Type) && c.Units.Values.Any(u => u.Name == unit)).Select(c => c.Type).DefaultIfEmpty(Unit_Class.TEXT).First();
            }
            else if (string.Equals(value, TRUE_STRING, StringComparison.OrdinalIgnoreCase) || string.Equals(value, FALSE_STRING, StringComparison.OrdinalIgnoreCase))
                uc = Unit_Class.BOOL;
            // The chosen class only shapes the new property; the text itself is read by the
            // property's own Parse.
            Property p = new Property(uc, name, type);
            p.Parse(value);
            return p;
        }

        /// <summary>
        /// Sets the property's value from text in the terms of its class: "low ~ high" or a
        /// number, each with an optional unit name (else the property's current unit), stored in
        /// the base unit; dates, booleans, colours and plain text as such.
        /// </summary>
        public bool Parse(string s, Property p, out string outmsg)
        {
            outmsg = null;
            ValueHolder vh = p.ValueHolder;
            UnitClass cls = p.PropDef.UnitClass;
            // A null text counts as empty, and surrounding blanks are dropped before any branch
            // sees the text.
            s = (s ?? "").Trim();
            try
            {
                // Only a runtime type other than string, DateTime, bool and Color reaches the
                // numeric part below.
                if (cls.RuntimeType == typeof(string))
                {
                    vh.SetUp(0, s);
                    return true;
                }
                if (cls.RuntimeType == typeof(DateTime))
                {
                    ValueHolder.ParseDate(s, vh);
                    return true;
                }
                if (cls.RuntimeType == typeof(bool))
                {
                    bool b;
                    // Besides "1" and "0", only what bool.TryParse accepts ("true" or "false" in
                    // any case) is taken; "yes" returns false with a message.
                    if (s == "1" || s == "0")
                        b = s == "1";
                    else if (!bool.TryParse(s, out b))
                    {
                        outmsg = "Not a boolean value: " + s;
                        return false;
                    }
                    vh.SetUp(b);
                    return true;
                }
                if (cls.RuntimeType == typeof(Color))
                {
                    // A text ColorParser cannot read throws, and the catch at the end turns that
                    // into outmsg; the typed text is kept next to the ARGB value.
                    Color c = (Color)new Persistence.ColorParser().ParseObject(s);
                    vh.SetUp(c.ToArgb(), s);
                    return true;
                }

                // One '~' gives a low and a high bound, none gives a single value, and "1~2~3" is
                // rejected.
                string[] parts = s.Split('~');
                if (parts.Length > 2)
                {
                    outmsg = "Too many values: " + s;
                    return false;
                }
                double[] values = new double[parts.Length];
                // Starts from the property's current unit, so a number without a unit name is read
                // in that unit, and a unit named in one part carries over to the parts after it.
                int unit = vh.UNIT;
                string awgText = null;
                for (int i = 0; i < parts.Length; i++)
                {
                    Match m = NUMBER_UNIT.Match(parts[i]);
                    if (!m.Success)
                    {
                        outmsg = "Not a number: " + parts[i].Trim();
                        return false;
                    }
                    string unitName = m.Groups["unit"].Value;
                    if (unitName != "")
                    {
                        // An exact name wins over a case-insensitive match, so "mv" still finds mV
                        // in VOLTAGE.
                        UnitDef u = cls.Units.Values.FirstOrDefault(d => d.Name == unitName)
                            ?? cls.Units.Values.FirstOrDefault(d => string.Equals(d.Name, unitName, StringComparison.OrdinalIgnoreCase));
                        if (u == null)
                        {
                            outmsg = "Unknown unit " + unitName + " for " + cls.Name;
                            return false;
                        }
                        unit = u.ID;
                    }
                    values[i] = ParseNumber(m.Groups["num"].Value);
                    // Ratio 0 marks AWG: the gauge number goes through MathUtils.AWGToCSA, the
                    // result is divided by 1e6, and the gauge text is kept.
                    if (cls.Type == Unit_Class.AREA && cls.Units[unit].Ratio == 0)
                    {
                        awgText = m.Groups["num"].Value;
                        values[i] = MathUtils.AWGToCSA(awgText) / 1e6;
                    }
                }
                // The unit named last applies to both bounds, since one ratio divides both: "10 ~
                // 20 mm" stores NumVal_L 0.01 and NumVal 0.02, but "10 mm ~ 2 m" stores 10 and 2.
                vh.UNIT = unit;
                double ratio = cls.Units[unit].Ratio;
                vh.NumVal = ratio == 0 ? values[values.Length - 1] : values[values.Length - 1] / ratio;
                // A single value leaves the low bound at 0.
                vh.NumVal_L = parts.Length == 1 ? 0 : ratio == 0 ? values[0] : values[0] / ratio;
                // An AWG entry keeps the gauge text as typed; for any other value the property
                // rebuilds its text.
                if (awgText != null)
                    vh.StrVal = awgText;
                else
                    p.SetUpStrVal();
                return true;
            }
            catch (Exception ex)
            {
                // Any exception, such as a number neither culture can read, ends as a false result
                // with its message.
                outmsg = ex.Message;
                return false;
            }
        }

        /// <summary>
        /// Current culture first, then the invariant one.
        /// </summary>
        private static double ParseNumber(string text)
        {
            // NumberStyles.Float allows no group separator. In a culture with ',' as its decimal
            // mark, "1.5" fails there and the invariant culture reads 1.5; where '.' is the
            // decimal mark, "1,5" fails in both and the FormatException reaches the caller's
            // catch.
            double d;
            if (double.TryParse(text, NumberStyles.Float, CultureInfo.CurrentCulture, out d))
                return d;
            return double.Parse(text, NumberStyles.Float, CultureInfo.InvariantCulture);
        }
    }

    /// <summary>
    /// The property definitions in use, one per type, name and class.
    /// </summary>
    [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    public class PropDefArray
    {
        /// <summary>
        /// Created with the class and shared by every caller through Instance.
        /// </summary>
        private static readonly PropDefArray _instance = new PropDefArray();
        private readonly Dictionary<PropID, PropDef> _defs = new Dictionary<PropID, PropDef>();

        public static PropDefArray Instance => _instance;

        /// <summary>
        /// The definition with this type, name and class, added when missing.
        /// </summary>
        public PropDef this[Prop_Type type, string name, Unit_Class uc]
        {
            get
            {
                // Lookup and insert happen under one lock, so concurrent callers cannot both add a
                // definition for the same key.
                lock (_defs)
                {
                    PropID id = new PropID(type, name, uc);
                    PropDef pd;
                    if (!_defs.TryGetValue(id, out pd))
                        _defs[id] = pd = new PropDef(uc, name, type);
                    return pd;
                }
            }
        }

        /// <summary>
        /// The name translated through LRS (namespace "PropDef"), the name itself when missing.
        /// </summary>
        public string GetLocalizedName(PropDef pd) => LRS.Instance[nameof(PropDef), pd.Name, pd.Name];
    }

    [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    public class ParseValueEventargs : EventArgs
    {
    }

    /// <summary>
    /// Each exception type below only passes its details text on to MultiLangException.
    /// </summary>
    public class InvalidBooleanException : MultiLangException
    {
        public InvalidBooleanException(string details) : base(details) { }
    }

    public class InvalidColorException : MultiLangException
    {
        public InvalidColorException(string details) : base(details) { }
    }

    public class InvalidDateException : MultiLangException
    {
        public InvalidDateException(string details) : base(details) { }
    }

    public class UnitConversionException : MultiLangException
    {
        public UnitConversionException(string details) : base(details) { }
    }

    public class UnknownUnitException : MultiLangException
    {
        public UnknownUnitException(string details) : base(details) { }
    }
}
