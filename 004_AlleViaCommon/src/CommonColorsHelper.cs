/*
 * Keeps lookup tables for a fixed palette of named CommonColor values and converts between colors,
 * localized display names and palette positions. Every public method first calls Load, which
 * builds all the tables once: a color-to-enum map, a localized name for each enum value, a
 * name-to-color map and a 40-entry ordered list whose positions serve as combobox indexes. Parse
 * turns a name, a decimal ARGB integer or four semicolon-separated bytes into a color, and accepts
 * an optional [NN%] alpha suffix after a name. GetName goes the other way and writes the same
 * suffix, so the names it produces can be parsed back.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Design;

namespace AlleVia.Common
{
    /// <summary>
    /// Predefined list of named colors.
    /// </summary>
    [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    public static class CommonColorsHelper
    {
        /// <summary>
        /// Inverse of CommonColor.Colors, mapping a color to its enum value; GetName looks colors
        /// up here after forcing alpha to 1.
        /// </summary>
        private static Dictionary<CommonColor, CommonNamedColor> _Cols;
        /// <summary>
        /// Localized display name for each enum value, including Invalid, which GetName returns for
        /// invalid colors.
        /// </summary>
        private static Dictionary<CommonNamedColor, string> _names;
        /// <summary>
        /// Maps a display name to its color, filled only for enum values that have an entry in
        /// CommonColor.Colors.
        /// </summary>
        private static Dictionary<string, CommonColor> _namesKey;
        /// <summary>
        /// Palette in editor order: combobox index i corresponds to _editList[i].
        /// </summary>
        private static List<CommonNamedColor> _editList;


        private static void Load()
        {
            // _names also serves as the loaded flag, so once it is assigned, later calls return
            // immediately.
            if (_names != null)
                return;

            _names = new Dictionary<CommonNamedColor, string>();
            _editList = new List<CommonNamedColor>();
            _Cols = new Dictionary<CommonColor, CommonNamedColor>();

            foreach (KeyValuePair<CommonNamedColor, CommonColor> kvp in CommonColor.Colors)
            {
                // Dictionary.Add throws if two enum values share the same color, so every color in
                // CommonColor.Colors must be distinct.
                _Cols.Add(kvp.Value, kvp.Key);
            }

            foreach (CommonNamedColor c in Enum.GetValues(typeof(CommonNamedColor)))
                _names.Add(c, Singleton<LRS>.Instance["AlleVia.Common.Base", "c_" + c, "c_" + c]);

            // The order of these 40 entries is the index order used by EditorGetName and GetColor,
            // so index 0 is Black and index 39 is White.
            _editList.Add(CommonNamedColor.Black);
            _editList.Add(CommonNamedColor.Brown);
            _editList.Add(CommonNamedColor.OliveGreen);
            _editList.Add(CommonNamedColor.DarkGreen);
            _editList.Add(CommonNamedColor.DarkTeal);
            _editList.Add(CommonNamedColor.DarkBlue);
            _editList.Add(CommonNamedColor.Indigo);
            _editList.Add(CommonNamedColor.Gray80);
            _editList.Add(CommonNamedColor.DarkRed);
            _editList.Add(CommonNamedColor.Orange);
            _editList.Add(CommonNamedColor.DarkYellow);
            _editList.Add(CommonNamedColor.Green);
            _editList.Add(CommonNamedColor.Teal);
            _editList.Add(CommonNamedColor.Blue);
            _editList.Add(CommonNamedColor.BlueGray);
            _editList.Add(CommonNamedColor.Gray);
            _editList.Add(CommonNamedColor.Red);
            _editList.Add(CommonNamedColor.LightOrange);
            _editList.Add(CommonNamedColor.Lime);
            _editList.Add(CommonNamedColor.SeaGreen);
            _editList.Add(CommonNamedColor.Aqua);
            _editList.Add(CommonNamedColor.LightBlue);
            _editList.Add(CommonNamedColor.Violet);
            _editList.Add(CommonNamedColor.Gray40);
            _editList.Add(CommonNamedColor.Pink);
            _editList.Add(CommonNamedColor.Gold);
            _editList.Add(CommonNamedColor.Yellow);
            _editList.Add(CommonNamedColor.BrightGreen);
            _editList.Add(CommonNamedColor.Turquoise);
            _editList.Add(CommonNamedColor.SkyBlue);
            _editList.Add(CommonNamedColor.Plum);
            _editList.Add(CommonNamedColor.Gray25);
            _editList.Add(CommonNamedColor.Rose);
            _editList.Add(CommonNamedColor.Tan);
            _editList.Add(CommonNamedColor.LightYellow);
            _editList.Add(CommonNamedColor.LightGreen);
            _editList.Add(CommonNamedColor.LightTurquoise);
            _editList.Add(CommonNamedColor.PaleBlue);
            _editList.Add(CommonNamedColor.Lavender);
            _editList.Add(CommonNamedColor.White);
            _namesKey = new Dictionary<string, CommonColor>();

            foreach (KeyValuePair<CommonNamedColor, string> c in _names)
            {
                if (CommonColor.Colors.ContainsKey(c.Key))
                    _namesKey[c.Value] = CommonColor.Colors[c.Key];
            }
        }

        /// <summary>
        /// List of CommonColor for editor.
        /// </summary>
        public static List<CommonNamedColor> EditorGetColors()
        {
            Load();
            return _editList;
        }

        /// <summary>
        /// Returns address of CommonColor from enum CommonNamedColor so named colors an cold be reloadable.
        /// </summary>
        /// <returns></returns>
        public static Dictionary<CommonColor, CommonNamedColor> EditorGetEnums()
        {
            Load();
            return _Cols;
        }


        /// <summary>
        /// Returns name of default colorname by combobox index.
        /// </summary>
        public static string EditorGetName(int index)
        {
            Load();
            // Out-of-range indexes, including -1 for no selection, give an empty string instead of
            // throwing.
            if (index > -1 && index < _editList.Count)
                return _names[_editList[index]];
            else
                return "";
        }

        /// <summary>
        /// Returns color by combobox index.
        /// </summary>
        public static CommonColor GetColor(int index)
        {
            Load();
            // Same bounds rule as EditorGetName, except that an out-of-range index gives
            // CommonColor.Zero.
            if (index > -1 && index < _editList.Count)
                return CommonColor.Colors[_editList[index]];
            else
                return CommonColor.Zero;
        }


        /// <summary>
        /// Returns dictionary of color name to color.
        /// </summary>
        /// <returns></returns>
        public static Dictionary<string, CommonColor> GetNames()
        {
            Load();
            return _namesKey;
        }

        /// <summary>
        /// Parses string for CommonColor. Name or html hex value or ARGB value may be passed. [50%] may be added on the end for <see cref="CommonNamedColor"/> to achieve different alpha for them.
        /// </summary>
        public static CommonColor Parse(string s)
        {
            Load();

            s = s.Trim();


            float alpha = -1;

            // The text between the last '[' and the closing "%]" is read as a percentage. For "Red
            // [50%]" (length 9), idx is 4, the substring starts at 5 with length 9-4-3=2 and gives
            // "50", and s becomes "Red".
            if (s.EndsWith("%]") && s.Contains("["))
            {
                int idx = s.LastIndexOf('[');
                string ns = s.Substring(idx + 1, s.Length - idx - 3);
                // If the percentage is not a number, alpha stays -1 and s keeps the suffix, so the
                // name match below is tried against the full text.
                try
                {
                    alpha = float.Parse(ns);
                    s = s.Substring(0, idx).Trim();
                }
                catch (Exception)
                {

                }
            }



            // Names are compared case-insensitively with the localized display names, not the enum
            // identifiers. Alpha is applied only on this path, as a fraction, so 50 becomes 0.5.
            foreach (KeyValuePair<CommonNamedColor, string> c in _names)
            {
                if (c.Value.ToUpperInvariant() == s.ToUpperInvariant())
                {
                    CommonColor ce = CommonColor.Colors[c.Key];
                    if (alpha > -1)
                        ce.A = alpha / 100f;
                    return ce;
                }
            }

            // Second form is a decimal integer taken as packed ARGB; for example, -16777216 is
            // opaque black. Any alpha suffix is ignored here.
            try
            {
                int i = Convert.ToInt32(s);
                return new CommonColor(Color.FromArgb(i));
            }
            catch (Exception)
            {
            }

            try
            {
                // Third form is four byte values separated by ';', with surrounding brackets,
                // angle brackets or parentheses stripped, passed to the constructor in written
                // order. A missing part or a value outside 0–255 falls through to Invalid.
                string[] col = s.Trim('[', ']', '<', '>', '(', ')').Split(';');
                return new CommonColor(byte.Parse(col[0]), byte.Parse(col[1]), byte.Parse(col[2]), byte.Parse(col[3]));
            }
            catch (Exception)
            {
            }

            return CommonColor.Invalid;
        }

        /// <summary>
        /// Get name of commoncolor. If such colro is not found in the list, in intenral representation is returned.
        /// </summary>
        public static string GetName(CommonColor c)
        {
            return GetName(c, false);
        }

        /// <summary>
        /// Get name of commoncolor. If such color is not found in the list DISPLAY is if htmldisplay in HTML representation([HEXCODE] [strange named color]), or internal representation of values is returned.
        /// </summary>
        public static string GetName(CommonColor c, bool htmldisplay)
        {
            string cs = "";

            Load();

            // Invalid colors get the localized Invalid name whatever htmldisplay is.
            if (!c.IsValid())
                return _names[CommonNamedColor.Invalid];


            // Idx holds the enum value plus one, so 0 means the color has not yet been matched to
            // a palette entry.
            if (c.Idx > 0)
                cs = _names[(CommonNamedColor)(c.Idx - 1)];
            else
            {
                // Matching ignores alpha: a copy with A forced to 1 is looked up, so a
                // half-transparent Red still resolves to Red. The found index is stored in c.Idx
                // and the name gets the percentage suffix, so A of 0.5 gives "Red [50%]".
                CommonColor nc = new CommonColor(c);
                nc.A = 1;
                if (_Cols.ContainsKey(nc))
                {
                    c.Idx = (int)_Cols[nc] + 1;
                    cs = _names[(CommonNamedColor)(c.Idx - 1)];
                    if (c.A < 1)
                        cs = string.Format("{0} [{1}%]", cs, Math.Round(c.A * 100));
                    return cs;
                }
            }

            // Colors whose Idx was already set get the same suffix, while opaque colors get none.
            if (c.A < 1 && cs != "")
                cs = string.Format("{0} [{1}%]", cs, Math.Round(c.A * 100));

            if (cs != "")
                return cs;
            else
            {
                // Colors outside the palette fall back to an HTML color string from
                // ColorTranslator or to CommonColor's own ToString(true) text.
                if (htmldisplay)
                    return ColorTranslator.ToHtml((Color)c);
                else
                    return c.ToString(true);
            }
        }


    }
}
