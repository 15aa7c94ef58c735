/*
 * Parses and formats unit-bearing values through Property objects. The general Parse overloads and
 * GetStringValue build a fresh Property on each call. ParseLength, ParseAngle, ParseReal and the
 * GetStringFrom helpers instead reuse three static Properties created once in the static
 * constructor, so every call to them overwrites the same shared state. For the ParseLength,
 * ParseAngle and ParseReal helpers, empty text counts as 0 and as success, and a failed parse
 * leaves the caller's value unchanged.
 */
using System;
using System.Globalization;
using System.Drawing;

namespace AlleVia.Common.Units
{
    /// <summary>
    /// Caching of converted Properties.
    /// </summary>
    [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    public static class Convertor
    {
        private static Property _length;
        private static Property _angle;
        private static Property _double;
        
        static Convertor()
        {
            _length = new Property(Unit_Class.LENGTH, "PropConvLength", Prop_Type.CUSTOM,false);
            _angle = new Property(Unit_Class.ANGLE, "PropConvAngle", Prop_Type.CUSTOM,false);
            _double = new Property(Unit_Class.DOUBLE, "double", Prop_Type.CUSTOM,false);
        }

        /// <summary>
        /// First lets UnitClassHolder classify the text. If it comes back as TEXT while the
        /// preferred class pref is something else, the text is parsed again as pref. If that second
        /// parse fails, the results of the first parse are used instead, so this overload always
        /// returns true.
        /// </summary>
        public static bool Parse(string value, Unit_Class pref, ref double num, ref Unit_Class uc, ref Unit u)
        {
            Property hz = Singleton<UnitClassHolder>.Instance.Parse("hz", value, Prop_Type.CUSTOM);
            // value parsed as text
            if (hz.PropDef.Unit_Class == Unit_Class.TEXT && pref != Unit_Class.TEXT)
            {
                Property p = new Property(pref, "hz", Prop_Type.CUSTOM);
                if (p.Parse(value))
                {
                    num = p.ValueHolder.NumVal;
                    uc = p.PropDef.Unit_Class;
                    u = (Unit)p.ValueHolder.UNIT;
                    return true; ;
                }
            }

            num = hz.ValueHolder.NumVal;
            uc = hz.PropDef.Unit_Class;
            u = (Unit)hz.ValueHolder.UNIT;
            return true;
        }

        /// <summary>
        /// Parses strictly within the given unit class; on failure the ref outputs are left
        /// unchanged and false is returned.
        /// </summary>
        public static bool Parse(string value, Unit_Class uc, ref double num, ref Unit u)
        {
            Property p = new Property(uc, "hz", Prop_Type.CUSTOM);
            if (p.Parse(value))
            {
                num = p.ValueHolder.NumVal;
                u = (Unit)p.ValueHolder.UNIT;
                return true;
            }
            return false;
        }

        /// <summary>
        /// Appends the Name of unit u, taken from the class's Units list at index (int)u, before
        /// parsing. The result is converted according to the property's runtime type, and null is
        /// returned when parsing fails.
        /// </summary>
        public static object Parse(string value, Unit_Class uc, Unit u)
        {
            Property p = new Property(uc, "hz", Prop_Type.CUSTOM);

            if (p.Parse(value + p.PropDef.UnitClass.Units[(int)u].Name))
            {
                Type t = p.PropDef.RuntimeType;
                if (t == typeof(Color)) return (System.Drawing.Color)p;
                if (t == typeof(DateTime)) return (System.DateTime)p;
                if (t == typeof(bool)) return (bool)p;
                if (t == typeof(string)) return (string)p;
                if (t == typeof(double)) return p.ValueHolder.NumVal;
                return p.ValueHolder.StrVal;
            }
            return null;
        }

        /// <summary>
        /// For unit types, the number is parsed first with the current culture and then, only if
        /// that throws, with the invariant culture. It is then tagged with unit index u and
        /// rendered by SetUpStrVal. Non-unit types are parsed from their string form. Any exception
        /// yields null.
        /// </summary>
        public static string GetStringValue(object value_SI, Unit_Class uc, Unit u)
        {
            Property p = new Property(uc, "hz", Prop_Type.CUSTOM);
            try
            {
                if (p.IsUnitType())
                {
                    try
                    {
                        p.ValueHolder.NumVal = double.Parse(value_SI.ToString());
                    }
                    catch (Exception)
                    {
                        try
                        {
                            p.ValueHolder.NumVal = double.Parse(value_SI.ToString(), CultureInfo.InvariantCulture);
                        }
                        catch (Exception)
                        {
                            return null;
                        }
                    }

                    p.ValueHolder.UNIT = (int)u;
                    p.SetUpStrVal();
                    return p.ValueHolder.StrVal;
                }
                else
                {
                    p.Parse(value_SI.ToString());
                    return p.ValueHolder.StrVal;
                }
            }
            catch(Exception ex)
            {
                return null;
            }
        }

        /// <summary>
        /// Reuses the shared length Property, so its ValueHolder keeps the last parsed value
        /// between calls.
        /// </summary>
        public static bool ParseLength(string text, ref float distance)
        {
            if (text != "")
            {
                if (_length.Parse(text))
                {
                    distance = (float)_length.ValueHolder.NumVal;
                    return true;
                }
            }
            else
            {
                distance = 0;
                return true;
            }
            return false;
        }

        public static bool ParseAngle(string text, ref float angle)
        {
            if (text != "")
            {
                if (_angle.Parse(text))
                {
                    angle = (float)_angle.ValueHolder.NumVal;
                    return true;
                }
            }
            else
            {
                angle = 0;
                return true;
            }
            return false;
        }

        /// <summary>
        /// The cast truncates toward zero, so 2.9 becomes 2 and -2.9 becomes -2.
        /// </summary>
        public static bool ParseInt(string text, ref int number)
        {
            double d = 0;
            if (ParseReal(text, ref d))
            {
                number = (int)d;
                return true;
            }
            return false;
        }

        public static bool ParseReal(string text, ref double number)
        {
            if (text != "")
            {
                // A failed parse leaves number unchanged and reports false.
                if (_double.Parse(text))
                {
                    number = _double.ValueHolder.NumVal;
                    return true;
                }
            }
            else
            {
                number = 0;
                return true;
            }
            return false;
        }




        /// <summary>
        /// Replaces the shared length Property's ValueHolder with vh.Clone() and then applies that
        /// property's display formatting.
        /// </summary>
        public static string GetStringFromLength(ValueHolder vh)
        {
            _length.ValueHolder = vh.Clone();
            return _length.GetDisplayValue();
        }

        /// <summary>
        /// Same approach as GetStringFromLength, but through the shared angle Property.
        /// </summary>
        public static string GetStringFromAngle(ValueHolder vh)
        {
            _angle.ValueHolder = vh.Clone();
            return _angle.GetDisplayValue();
        }

    }
}
