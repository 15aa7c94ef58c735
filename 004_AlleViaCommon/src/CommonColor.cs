/*
 * A mutable color value with four float channels, nominally 0..1, plus an index that is kept out
 * of serialization. It converts to and from byte channels 0..255, System.Drawing.Color, ARGB
 * integers, float arrays and three string formats (bracketed floats, hex and color names). A
 * static dictionary of named preset colors is built lazily under a lock; every named property and
 * ParseNameStr calls Load before reading it. The Invalid entry, whose RGB channels are all NaN, is
 * what the hex and name parsers return when they fail, and IsValid and the == operator recognise
 * it. BinSer and BinDeser exchange the four channels as a fixed 16-byte block.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Drawing;
using System.Text.RegularExpressions;
using System.Collections.Generic;

namespace AlleVia.Common
{
    /// <summary>
    /// Because this is a struct, assignment copies it, so calling Set, Clamp or a property setter
    /// on a value taken from Colors or a named property changes only that copy and not the preset.
    /// </summary>
    [Serializable]
    [AlleVia.Common.Persistence.SerializedClass("color")]
    [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    public  struct CommonColor : Persistence.IOwnSerialize
    {
        /// <summary>
        /// Channel values are not range-checked by the constructors or the R/G/B/A setters; only
        /// Set and Clamp force them into 0..1.
        /// </summary>
        private float r;
        private float g;
        private float b;
        private float a;
        /// <summary>
        /// The index is excluded from runtime serialization, and BinSer does not write it either,
        /// so it is lost on any round trip.
        /// </summary>
        [NonSerialized]
        private int _idx;
        
        /// <summary>
        /// Stays null until the first Load call; code reads it only after calling Load.
        /// </summary>
        private static Dictionary<CommonNamedColor, CommonColor> _dict=null;
        private static readonly object _loadLock=new object();
        /// <summary>
        /// Volatile so that a thread which reads true here also sees the dictionary that was fully
        /// filled before the flag was written.
        /// </summary>
        private static volatile bool _loaded=false;
        #region constructors
        /// <summary>
        /// Constructor with color channel values
        /// </summary>
        /// <param name="red">a color channel value</param>
        /// <param name="green">a color channel value</param>
        /// <param name="blue">a color channel value</param>
        public CommonColor(float red,
                             float green,
                             float blue)
            : this(red,green,blue,1) { }
        /// <summary>
        /// Constructor with color channel values
        /// </summary>
        /// <param name="red">a color channel value</param>
        /// <param name="green">a color channel value</param>
        /// <param name="blue">a color channel value</param>
        /// <param name="alpha">a color channel value</param>
        public CommonColor(float red,
                             float green,
                             float blue,
                             float alpha)
        {
            r = red;
            g = green;
            b = blue;
            a = alpha;
            // Every constructor chains into this one, so the index always starts at 0, including
            // for copies made through the copy constructor.
            _idx = 0;
        }
        /// <summary>
        /// Constructor with RGB color channel values [0..255]
        /// </summary>
        /// <param name="red255">a RGB color channel value [0..255]</param>
        /// <param name="green255">a RGB color channel value [0..255]</param>
        /// <param name="blue255">a RGB color channel value [0..255]</param>
        public CommonColor(byte red255,
                             byte green255,
                             byte blue255)
            : this(red255,green255,blue255,255) { }
        /// <summary>
        /// Constructor with RGBA color channel values [0..255]
        /// </summary>
        /// <param name="red255">a RGB color channel value [0..255]</param>
        /// <param name="green255">a RGB color channel value [0..255]</param>
        /// <param name="blue255">a RGB color channel value [0..255]</param>
        /// <param name="alpha255">a RGB color channel value [0..255]</param>
        public CommonColor(byte red255,
                             byte green255,
                             byte blue255,
                             byte alpha255)
            : this (red255/255.0f,green255/255.0f,blue255/255.0f,alpha255/255.0f) { }
        /// <summary>
        /// Copy constructor
        /// </summary>
        /// <param name="color">Source Color</param>
        public CommonColor(CommonColor color)
            : this (color.R,color.G,color.B,color.A) { }
        /// <summary>
        /// Copy constructor
        /// </summary>
        /// <param name="col">Source Color</param>
        public CommonColor(System.Drawing.Color col)
            : this (col.R,col.G,col.B,col.A) { }
        /// <summary>
        /// Copy constructor
        /// </summary>
        /// <param name="ARGB">Source Color</param>
        public CommonColor(int ARGB)
            : this (System.Drawing.Color.FromArgb(ARGB))  { }

        /// <summary>
        /// Keeps the RGB channels of BaseColor and replaces only alpha; the index is reset to 0
        /// through the chained copy constructor.
        /// </summary>
        public CommonColor(CommonColor BaseColor,float Alpha) : this(BaseColor)
        {
            this.a=Alpha;
        }
        #endregion
        #region Public Properties
        /// <summary>
        /// A read-only property that provides access the object intensity
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public float Intensity { get { return (3.0f*r + 6.0f*g + 1.0f*b)/10.0f; } }
        /// <summary>
        /// A read-write property that provides access to the color's red channel value
        /// </summary>
        public float R { get { return r; } set { r = value; } }
        /// <summary>
        /// A read-write property that provides access to the color's green channel value
        /// </summary>
        public float G { get { return g; } set { g = value; } }
        /// <summary>
        /// A read-write property that provides access to the color's blue channel value
        /// </summary>
        public float B { get { return b; } set { b = value; } }
        /// <summary>
        /// A read-write property that provides access to the color's alpha channel value
        /// </summary>
        public float A { get { return a; } set { a = value; } }
        /// <summary>
        /// A read-write property that provides access to the color's index
        /// </summary>
        public int Idx {get { return _idx; } set { _idx = value; }}
        
        /// <summary>
        /// Returns a dictionary with all available colours
        /// </summary>
        public static Dictionary<CommonNamedColor, CommonColor> Colors
        {
            // Returns the shared dictionary itself, so an Add or Remove made by a caller changes
            // what the named properties and ParseNameStr return afterwards.
            get { Load(); return _dict; }
        }

        public static CommonColor Invalid
        {
            // Its RGB channels are NaN and its alpha is 1, so IsValid returns false and ToString
            // gives "Invalid".
            get { Load(); return _dict[CommonNamedColor.Invalid];}
        }

        /// <summary>
        /// Each preset property runs Load and then reads its key; once Load has finished, every key
        /// used here is present.
        /// </summary>
        public static CommonColor Black         { get { Load();return _dict[CommonNamedColor.Black];}}
        public static CommonColor Brown         { get { Load();return _dict[CommonNamedColor.Brown];}}
        public static CommonColor OliveGreen    { get { Load();return _dict[CommonNamedColor.OliveGreen];}}
        public static CommonColor DarkGreen     { get { Load();return _dict[CommonNamedColor.DarkGreen];}}
        public static CommonColor DarkTeal      { get { Load();return _dict[CommonNamedColor.DarkTeal];}}
        public static CommonColor DarkBlue      { get { Load();return _dict[CommonNamedColor.DarkBlue];}}
        public static CommonColor Indigo        { get { Load();return _dict[CommonNamedColor.Indigo];}}
        public static CommonColor Gray80        { get { Load();return _dict[CommonNamedColor.Gray80];}}
        public static CommonColor DarkRed       { get { Load();return _dict[CommonNamedColor.DarkRed];}}
        public static CommonColor Orange        { get { Load();return _dict[CommonNamedColor.Orange];}}
        public static CommonColor DarkYellow    { get { Load();return _dict[CommonNamedColor.DarkYellow] ;}}
        public static CommonColor Green         { get { Load();return _dict[CommonNamedColor.Green];}}
        public static CommonColor Teal          { get { Load();return _dict[CommonNamedColor.Teal];}}
        public static CommonColor Blue          { get { Load();return _dict[CommonNamedColor.Blue];}}
        public static CommonColor BlueGray      { get { Load();return _dict[CommonNamedColor.BlueGray];}}
        /// <summary>
        /// Reads the Gray entry, which is 128, 128, 128.
        /// </summary>
        public static CommonColor Gray50        { get { Load();return _dict[CommonNamedColor.Gray];}}
        public static CommonColor Red           { get { Load();return _dict[CommonNamedColor.Red] ;}}
        public static CommonColor LightOrange   { get { Load();return _dict[CommonNamedColor.LightOrange] ;}}
        public static CommonColor Lime          { get { Load();return _dict[CommonNamedColor.Lime] ;}}
        public static CommonColor SeaGreen      { get { Load();return _dict[CommonNamedColor.SeaGreen];}}
        public static CommonColor Aqua          { get { Load();return _dict[CommonNamedColor.Aqua];}}
        public static CommonColor LightBlue     { get { Load();return _dict[CommonNamedColor.LightBlue];}}
        public static CommonColor Violet        { get { Load();return _dict[CommonNamedColor.Violet];}}
        public static CommonColor Gray40        { get { Load();return _dict[CommonNamedColor.Gray40];}}
        public static CommonColor Pink          { get { Load();return _dict[CommonNamedColor.Pink];}}
        public static CommonColor Gold          { get { Load();return _dict[CommonNamedColor.Gold];}}
        public static CommonColor Yellow        { get { Load();return _dict[CommonNamedColor.Yellow];}}
        public static CommonColor BrightGreen   { get { Load();return _dict[CommonNamedColor.BrightGreen];}}
        public static CommonColor Turquoise     { get { Load();return _dict[CommonNamedColor.Turquoise];}}
        public static CommonColor SkyBlue       { get { Load();return _dict[CommonNamedColor.SkyBlue];}}
        public static CommonColor Plum          { get { Load();return _dict[CommonNamedColor.Plum];}}
        public static CommonColor Gray25        { get { Load();return _dict[CommonNamedColor.Gray25];}}
        public static CommonColor Rose          { get { Load();return _dict[CommonNamedColor.Rose];}}
        public static CommonColor Tan           { get { Load();return _dict[CommonNamedColor.Tan];}}
        public static CommonColor LightYellow   { get { Load();return _dict[CommonNamedColor.LightYellow];}}
        public static CommonColor LightGreen    { get { Load();return _dict[CommonNamedColor.LightGreen];}}
        public static CommonColor LightTurquoise{ get { Load();return _dict[CommonNamedColor.LightTurquoise];}}
        public static CommonColor PaleBlue      { get { Load();return _dict[CommonNamedColor.PaleBlue];}}
        public static CommonColor Lavender      { get { Load();return _dict[CommonNamedColor.Lavender];}}
        public static CommonColor White         { get { Load();return _dict[CommonNamedColor.White];}}
        #endregion
        #region Public Methods
        /// <summary>
        /// Expects the channel to be in 0..1; the product is truncated, not rounded, so 0.5 becomes
        /// 127 and 1.0 becomes 255.
        /// </summary>
        public byte R255() {return (byte)(r*255.0f); }
        public byte G255() { return (byte)(g*255.0f); }
        public byte B255() { return (byte)(b*255.0f); }
        public byte A255() { return (byte)(a*255.0f); }
        /// <summary>
        /// A NaN channel fails both comparisons and stays NaN, so clamping never turns Invalid into
        /// a valid color.
        /// </summary>
        public void Clamp()
        {
            r = r < 0 ? 0 : r > 1 ? 1 : r;
            g = g < 0 ? 0 : g > 1 ? 1 : g;
            b = b < 0 ? 0 : b > 1 ? 1 : b;
            this.a = this.a < 0 ? 0 : this.a > 1 ? 1 : this.a;
        }
        /// <summary>
        /// Goes through the explicit Color conversion, so it uses the same truncated byte channels
        /// as R255 and the other byte methods.
        /// </summary>
        public int ToArgb()
        {
            return ((System.Drawing.Color)this).ToArgb();
        }

        /// <summary>
        /// Opaque shorthand: alpha is set to 1 before clamping.
        /// </summary>
        public void Set(float r,float g,float b)
        {
            Set(r,g,b,1.0f);
        }
        /// <summary>
        /// Unlike the constructors and property setters, this clamps every channel, so Set(2, -1,
        /// 0.5f) stores 1, 0, 0.5, 1.
        /// </summary>
        public void Set(float r,float g,float b,float a)
        {
            this.r=r;
            this.g=g;
            this.b=b;
            this.a=a;
            Clamp();
        }

        /// <summary>
        /// Only NaN makes a color invalid; infinities and values outside 0..1 still count as valid.
        /// </summary>
        public bool IsValid()
        {
            return !IsNaN();
        }
        public bool IsNaN()
        {
            return float.IsNaN(r) ||
                float.IsNaN(g) ||
                float.IsNaN(b) ||
                float.IsNaN(a);
        }
        /// <summary>
        /// Returns whether the two objects have the same primary color (non-alpha).
        /// </summary>
        /// <param name="fc"></param>
        public bool EqualsMain(CommonColor fc)
        {
        	// Compares RGB with exact float equality and ignores alpha; a NaN channel never
        	// matches.
        	return r==fc.R && g==fc.G && b==fc.B;
        }

        /// <summary>
        /// Equal channel values give equal hashes; because XOR ignores order, colors whose channels
        /// are permutations of each other also collide.
        /// </summary>
        public override int GetHashCode()
        {
            return ( r.GetHashCode() ^ g.GetHashCode() ^ b.GetHashCode() ^ a.GetHashCode() );
        }
        /// <summary>
        /// Compares all four channels with float ==, so a color with any NaN channel is never
        /// Equals to anything, itself included; the == operator handles NaN differently.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj is CommonColor)
            {
                CommonColor c = (CommonColor)obj;
                if (c.R == r && c.G == g && c.B == b && c.A == a) {return true;}
                else {return false; }
            }
            return false;
        }

        /// <summary>
        /// Formats with the current culture, which matches how ParseFloatStr reads numbers back;
        /// for example pure red prints as "[1; 0; 0; 1]".
        /// </summary>
        public override string ToString()
        {
            if (!IsValid()) return "Invalid";
            return string.Format("[{0}; {1}; {2}; {3}]", r, g, b, a);
        }
        /// <summary>
        /// The displayable form shows the truncated byte channels without brackets, for example
        /// "255; 0; 0; 255" for Red.
        /// </summary>
        public string ToString(bool displayable)
        {
            if (!displayable) return ToString();
            return string.Format("{0}; {1}; {2}; {3}", R255(), G255(), B255(), A255());
        }
    	
        /// <summary>
        /// Any two colors that each have at least one NaN channel count as equal, whatever their
        /// other channels; for example Invalid == new CommonColor(float.NaN, 0, 0, 0) is true.
        /// Otherwise all four channels must match exactly.
        /// </summary>
        public static bool operator ==(CommonColor u, CommonColor v)
        {
            if ((object)u == null || (object)v == null) return false;
            if (u.IsNaN() && v.IsNaN()) return true;
            return u.A == v.A &&
                u.R == v.R &&
                u.G == v.G &&
                u.B == v.B ;
        }
        public static bool operator !=(CommonColor u, CommonColor v)
        {
            return !(u == v);
        }
        
        /// <summary>
        /// The array order is R, G, B, A.
        /// </summary>
        public static explicit operator float[] (CommonColor color)
        {
            return new float[]{color.R,color.G,color.B,color.A};
        }
        /// <summary>
        /// Alpha comes first in FromArgb; each channel is truncated by the byte methods, so they
        /// should lie in 0..1.
        /// </summary>
        public static explicit operator System.Drawing.Color (CommonColor color)
        {
            return System.Drawing.Color.FromArgb(color.A255(),color.R255(),color.G255(),color.B255());
        }
        /// <summary>
        /// Strips bracket characters from both ends, splits on ';' and reads the first four parts
        /// with the current culture, ignoring any extra parts. Null input, fewer than four parts or
        /// a bad number all end as a FormatException that names the input.
        /// </summary>
        public static CommonColor ParseFloatStr(string s)
        {
            try
            {
                string[] tmp=s.Trim(new char[]{'[',']','<','>','(',')'}).Split(new char[]{';'});
                return new CommonColor(float.Parse(tmp[0]),float.Parse(tmp[1]),float.Parse(tmp[2]),float.Parse(tmp[3]));
            }catch(Exception ex)
            {
                throw new FormatException("Failed to parse "+s);
            }
        }
        
        /// <summary>
        /// Parses a CommonColor from a hex string in either:
        /// #RRGGBB,
        /// #RGB,
        /// #ARGB or
        /// #AARRGGBB
        /// </summary>
        /// <param name="argb"></param>
        /// <returns></returns>
        public static CommonColor ParseHexStr(string argb)
        {
            // Takes the first run of hex digits, so a leading '#' or other prefix is skipped; for
            // example "#ff8000" yields "ff8000".
            System.Text.RegularExpressions.Regex reg=new System.Text.RegularExpressions.Regex("[abcdef\\d]+",System.Text.RegularExpressions.RegexOptions.IgnoreCase | RegexOptions.Compiled);
            // When nothing matches, Value is empty, its length is 0 and the method falls through
            // to Invalid.
            string hex=reg.Match(argb).Value;
            // Each short-form digit is multiplied by 17 to expand it, so "F80" becomes 255, 136, 0
            // with opaque alpha.
            if (hex.Length==3)
            {
                return new CommonColor((byte)(System.Convert.ToByte(hex.Substring(0,1),16)*17), (byte)(System.Convert.ToByte(hex.Substring(1,1),16)*17), (byte)(System.Convert.ToByte(hex.Substring(2,1),16)*17));
            }else if (hex.Length==6)
            {
                // Six digits are read as RRGGBB, and alpha is set to 255.
                return new CommonColor(System.Convert.ToByte(hex.Substring(0,2),16), System.Convert.ToByte(hex.Substring(2,2),16), System.Convert.ToByte(hex.Substring(4,2),16));
            }else if (hex.Length==4)
            {
                // In the four-digit form the first digit is alpha, so "8F00" gives alpha 136
                // (8*17) and red 255.
                return new CommonColor((byte)(System.Convert.ToByte(hex.Substring(1,1),16)*17), (byte)(System.Convert.ToByte(hex.Substring(2,1),16)*17), (byte)(System.Convert.ToByte(hex.Substring(3,1),16)*17), (byte)(System.Convert.ToByte(hex.Substring(0,1),16)*17));
            }else if (hex.Length==8)
            {
                // Eight digits are read as AARRGGBB, with the alpha pair taken from the start.
                return new CommonColor(System.Convert.ToByte(hex.Substring(2,2),16), System.Convert.ToByte(hex.Substring(4,2),16), System.Convert.ToByte(hex.Substring(6,2),16), System.Convert.ToByte(hex.Substring(0,2),16));
            }

            // Any other run length, such as 5, 7 or 9 digits, yields Invalid rather than an
            // exception.
            return CommonColor.Invalid;
        }
        /// <summary>
        /// Matches enum names without regard to case. Any failure, including null input, an unknown
        /// name or a parsed value that has no dictionary entry, returns Invalid instead of
        /// throwing.
        /// </summary>
        public static CommonColor ParseNameStr(string colorName)
        {
            try
            {
            	Load();
            	return _dict[(CommonNamedColor)Enum.Parse(typeof(CommonNamedColor),colorName,true)];
            }catch{
                return CommonColor.Invalid;
            }
        }

        
        #endregion
        #region "From Static Constructors"
        /// <summary>
        /// Constructs a color from r,g,b,255 values.
        /// </summary>
        /// <param name="r"></param>
        /// <param name="g"></param>
        /// <param name="b"></param>
        /// <returns></returns>
        public static CommonColor FromRGB255(Byte r,Byte g,Byte b)
        {
            // Goes through the byte constructor, so each channel is divided by 255 and alpha ends
            // up as exactly 1.
            return new CommonColor(r,g,b,255);
        }
        #endregion
        /// <summary>
        /// Checks if two commoncolors are the same. If pedantic == false alpha is neglected. 
        /// </summary>
        /// <param name="c1"></param>
        /// <param name="c2"></param>
        /// <param name="pedantic"></param>
        /// <returns></returns>
        public static bool AreSame(CommonColor c1, CommonColor c2, bool pedantic)
        {
            // The pedantic path uses ==, so it includes alpha and treats any two NaN colors as
            // equal; the other path is an exact RGB comparison like EqualsMain.
            if (pedantic) 
                return c1 == c2; //here alpha matters!
            else 
                return c1.R == c2.R && 
                    c1.G == c2.G &&
                    c1.B == c2.B;
        }

        /// <summary>
        /// Lazy and locked: the first caller builds the dictionary, and others wait until it is
        /// completely filled.
        /// </summary>
        private static void Load()
        {
        	// The fast path avoids taking the lock once loading has finished.
        	if (_loaded) return;
        	lock (_loadLock)
        	{
        	// Checked again inside the lock because another thread may have finished loading while
        	// this one was waiting.
        	if (_loaded) return;
        	_dict=new Dictionary<CommonNamedColor,CommonColor>();
        	// Only the RGB channels are NaN; alpha is 1.
        	_dict.Add(CommonNamedColor.Invalid,new CommonColor(float.NaN,float.NaN,float.NaN,1));
            // Every preset is opaque. Dictionary.Add throws on a duplicate key, so each named
            // color can appear only once in this list.
            _dict.Add(CommonNamedColor.Black,FromRGB255(  0 , 0 , 0 ));
            _dict.Add(CommonNamedColor.Brown , FromRGB255  (153 , 51 , 0 ));
            _dict.Add(CommonNamedColor.OliveGreen , FromRGB255  ( 51 , 51 , 0 ));
            _dict.Add(CommonNamedColor.DarkGreen , FromRGB255  (  0 , 51 , 0 ));
            _dict.Add(CommonNamedColor.DarkTeal , FromRGB255  ( 0 , 51 , 102 ));
            _dict.Add(CommonNamedColor.DarkBlue , FromRGB255  (   0 , 0 , 128));
            _dict.Add(CommonNamedColor.Indigo , FromRGB255  ( 51 , 51 , 153));
            _dict.Add(CommonNamedColor.Gray80 , FromRGB255  ( 51 , 51 , 51));
            _dict.Add(CommonNamedColor.DarkRed , FromRGB255  ( 128 , 0 , 0));
            _dict.Add(CommonNamedColor.Orange , FromRGB255  ( 255 , 102 , 0));
            _dict.Add(CommonNamedColor.DarkYellow , FromRGB255  ( 128 , 128 , 0 ));
            _dict.Add(CommonNamedColor.Green , FromRGB255  (   0 , 128 , 0));
            _dict.Add(CommonNamedColor.Teal ,  FromRGB255  (   0 , 128 , 128));
            _dict.Add(CommonNamedColor.Blue , FromRGB255  (   0 , 0 , 255));
            _dict.Add(CommonNamedColor.BlueGray , FromRGB255  ( 102 , 102 , 153));
            _dict.Add(CommonNamedColor.Gray , FromRGB255  ( 128 , 128 , 128));
            _dict.Add(CommonNamedColor.Red , FromRGB255  (   255 , 0 , 0));
            _dict.Add(CommonNamedColor.LightOrange , FromRGB255  ( 255 , 153 , 0));
            _dict.Add(CommonNamedColor.Lime , FromRGB255  ( 153 , 204 , 0));
            _dict.Add(CommonNamedColor.SeaGreen , FromRGB255  ( 51 , 153 , 102));
            _dict.Add(CommonNamedColor.Aqua ,FromRGB255  ( 51 , 204 , 204));
            _dict.Add(CommonNamedColor.LightBlue , FromRGB255  ( 51 , 102 , 255));
            _dict.Add(CommonNamedColor.Violet , FromRGB255  (   128 , 0 , 128));
            _dict.Add(CommonNamedColor.Gray40 , FromRGB255  ( 153 , 153 , 153));
            _dict.Add(CommonNamedColor.Pink , FromRGB255  ( 255 , 0 , 255));
            _dict.Add(CommonNamedColor.Gold , FromRGB255  ( 255 , 204 , 0));
            _dict.Add(CommonNamedColor.Yellow , FromRGB255  (255 , 255 , 0 ));
            _dict.Add(CommonNamedColor.BrightGreen , FromRGB255  (   0 , 255 , 0));
            _dict.Add(CommonNamedColor.Turquoise , FromRGB255  (   0 , 255 , 255));
            _dict.Add(CommonNamedColor.SkyBlue , FromRGB255  (  0 , 204 , 255));
            _dict.Add(CommonNamedColor.Plum , FromRGB255  ( 153 , 51 , 102));
            _dict.Add(CommonNamedColor.Gray25 , FromRGB255  ( 192 , 192 , 192));
            _dict.Add(CommonNamedColor.Rose , FromRGB255  ( 255 , 153 , 204));
            _dict.Add(CommonNamedColor.Tan , FromRGB255  ( 255 , 204 , 153));
            _dict.Add(CommonNamedColor.LightYellow , FromRGB255  ( 255 , 255 , 153));
            _dict.Add(CommonNamedColor.LightGreen , FromRGB255  ( 204 , 255 , 204));
            _dict.Add(CommonNamedColor.LightTurquoise , FromRGB255  ( 204 , 255 , 255));
            _dict.Add(CommonNamedColor.PaleBlue , FromRGB255  ( 153 , 204 , 255));
            _dict.Add(CommonNamedColor.Lavender , FromRGB255  ( 204 , 153 , 255));
            _dict.Add(CommonNamedColor.White , FromRGB255  ( 255 , 255 , 255));
            // Set only after every entry has been added; because the field is volatile, this
            // publishes the complete dictionary to callers on the fast path.
            _loaded=true;
        	}
        }
		/// <summary>
		/// Custom binary deserialization
		/// </summary>
		/// <param name="data">Data to deserialize. Must be 16 bytes(4*float) long.</param>
		public void BinDeser(byte[] data)
		{
			int sz=4;
			// The data must hold exactly four 4-byte floats, which is 16 bytes.
			if (data.Length!=sz*4) throw new ArgumentException("data.length is incorrect");
			// Reads r, g, b and a at offsets 0, 4, 8 and 12 in the machine's byte order. The
			// values are not clamped, and the index is left unchanged.
			r=System.BitConverter.ToSingle(data,0);
			g=System.BitConverter.ToSingle(data,sz);
			b=System.BitConverter.ToSingle(data,sz*2);
			a=System.BitConverter.ToSingle(data,sz*3);
		}
		/// <summary>
		/// Custom binary serialization.
		/// </summary>
		public byte[] BinSer()
		{
			int sz=4;
			byte[] data=new byte[4*sz];
			// Writes the same 16-byte layout that BinDeser reads, so a round trip restores the
			// channels but not the index.
			System.BitConverter.GetBytes(r).CopyTo(data,0);
			System.BitConverter.GetBytes(g).CopyTo(data,sz);
			System.BitConverter.GetBytes(b).CopyTo(data,sz*2);
			System.BitConverter.GetBytes(a).CopyTo(data,sz*3);
			return data;
		}
        #region Static Colour Constructor
        /// <summary>
        /// A default struct: every channel is 0, making it transparent black rather than Invalid,
        /// and IsValid returns true for it.
        /// </summary>
        public static readonly CommonColor Zero=new CommonColor();
		#endregion
	}
}
