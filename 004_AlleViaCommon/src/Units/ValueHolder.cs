/*
 * Holds one value as two doubles plus a display string, with a unit id, a format and an interval
 * flag, and maps booleans, dates and colors into that shape. Dates become file times in NumVal
 * with their text in StrVal, colors become ARGB integers, and booleans become 1 or 0. There are
 * two binary layouts, BinarySerialize/BinaryDeserialize and BinSer/BinDeser, and each reader only
 * matches its own writer. Equality compares the stored fields.
 */
using System;
using System.IO;
using System.Linq;
using AlleVia.Common.Persistence;
using AlleVia.Common.ReportModel;
using System.Drawing;
using AlleVia.Common;
using ICSharpCode.SharpZipLib.Zip;
using System.Security.Cryptography;

namespace AlleVia.Common.Units
{
    [Serializable, SerializedClass("valholder"), Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    public class ValueHolder : IOwnSerialize
    {
        /// <summary>
        /// This is a process-wide switch read by SetUpDate: when true, dates keep only their date
        /// part and StrVal gets the short date text.
        /// </summary>
        public static bool ParseDateShortForm = false;

        protected double _numval_L;
        /// <summary>
        /// The setters of NumVal_L, NumVal and StrVal mark the holder initialized; the UNIT and
        /// ValFormat setters do not.
        /// </summary>
        public double NumVal_L 
        {
            get { return _numval_L; }
            set { _numval_L = value; _initialized = true; }
        }
        
        protected double _numval;
        public double NumVal
        {
            get { return _numval; }
            set { _numval = value; _initialized = true; }
        }

        protected string _strval = "";
        public string StrVal
        {
            get { return _strval; }
            set { _strval = value; _initialized = true; }
        }

        protected int _Unit;
        public int UNIT
        {
            get { return _Unit; }
            set { _Unit = value; }
        }

        protected Val_Format _valformat;
        public Val_Format ValFormat
        {
            get { return _valformat; }
            set { _valformat = value; }
        }

        protected Interval_Support _interval;
        public Interval_Support IntervalSupp 
        {
            get { return _interval; }
            set { _interval = value; if (value == Interval_Support.NONE) _numval_L = 0; }
        }
        
        /// <summary>
        /// This field is not serialized, so a holder restored by a formatter reports Initialized
        /// false, and neither binary reader sets it.
        /// </summary>
        [NonSerialized]
        protected bool _initialized = false;
        public bool Initialized
        {
            get { return _initialized; }
        }


        /// <summary>
        /// Unit id 1 is the default, and Initialized stays false until a value setter or Initialize
        /// runs.
        /// </summary>
        public ValueHolder()
        {
            _Unit = 1;
            _strval = "";
        }

        public ValueHolder(UnitDef u)
        {
            _Unit = u.ID;
            _strval = "";
        }

        public ValueHolder(bool value) : this()
		{
            SetUp(value);
            _initialized = true;
        }

        public ValueHolder(string str) : this()
        {
            _strval = str;
            _initialized = true;
        }

        /// <summary>
        /// This constructor leaves Initialized false, as do the (double, int) and (double)
        /// overloads.
        /// </summary>
        public ValueHolder(double val, Unit unit)
        {
            _strval = "";
            _numval = val;
            _Unit = (int)unit;
        }

        public ValueHolder(double val, int unit)
        {
            _strval = "";
            _numval = val;
            _Unit = unit;
        }

        /// <summary>
        /// Chains through (double, string) and then the default constructor, so the holder is
        /// initialized and the unit is applied last.
        /// </summary>
        public ValueHolder(double val, string strval, Unit unit) : this(val, strval)
        {
            _Unit = (int) unit;
        }

        public ValueHolder(double val) : this(val, Unit.DEFAULT)
        {

        }

        public ValueHolder(double val, string strval) : this()
		{
            _strval = strval;
            _numval = val;
            _initialized = true;
        }

        public ValueHolder(DateTime d) : this()
		{
            SetUpDate(d, this);
            _initialized = true;
        }

        /// <summary>
        /// The color is stored as its signed ARGB integer; for example, opaque red gives -65536 in
        /// both NumVal and StrVal, and ToColor reverses it.
        /// </summary>
        public ValueHolder(Color c) : this()
        {
            _numval = c.ToArgb();
            _strval = ((int)NumVal).ToString();
            _initialized = true;
        }

        public ValueHolder(double nv, double nvl, string strval, int unit, int valformat)
        {
            _numval = nv;
            _numval_L = nvl;
            _strval = strval;
            _Unit = unit;
            _valformat = (Val_Format)valformat;
            _initialized = true;
        }

        /// <summary>
        /// This does not mark the holder initialized; the bool and DateTime constructors do that
        /// themselves.
        /// </summary>
        public void SetUp(double numval, string strval)
        {
            _numval = numval;
            _strval = strval;
        }

        public void SetUp(bool value)
        {
            _strval = value ? UnitClassHolder.TRUE_STRING : UnitClassHolder.FALSE_STRING;
            _numval = value ? 1 : 0;
        }

        public bool IsLessThanZero()
        {
            return _numval < 0 || _numval_L < 0;
        }

        public bool IsStrValEmpty()
        {
            return _strval == null ? true : _strval == "";
        }

        /// <summary>
        /// The value counts as empty when StrVal is null or "", and otherwise when NumVal is zero
        /// or less. StrVal "abc" with NumVal 0 is empty, but StrVal "5" with NumVal 5 is not.
        /// </summary>
        public bool IsValueEmpty()
        {
            return (_strval != null && _strval != "") ? _numval <= 0 : true;
        }

        public override string ToString()
        {
            return _strval;
        }

        /// <summary>
        /// The layout is string, NumVal_L, NumVal, unit, format. IntervalSupp is not written and
        /// the order differs from BinSer, so only BinaryDeserialize can read this output.
        /// </summary>
        public void BinarySerialize(BinaryWriter br)
        {
            br.Write(_strval);
            br.Write(_numval_L);
            br.Write(_numval);            
            br.Write(_Unit);
            br.Write((int)_valformat);
        }

        public void BinaryDeserialize(BinaryReader br)
        {
            _strval = br.ReadString();
            _numval_L = br.ReadDouble();
            _numval = br.ReadDouble();
            _Unit = br.ReadInt32();
            _valformat = (Val_Format)br.ReadInt32();
        }

        /// <summary>
        /// Copies every field, including Initialized and IntervalSupp, which Equals ignores.
        /// </summary>
        public ValueHolder Clone()
        {
            return new ValueHolder()
            {
                _initialized = _initialized,
                _interval = _interval,
                _numval = _numval,
                _numval_L = _numval_L,
                _strval = _strval,
                _Unit = _Unit,
                _valformat = _valformat,
            };
        }

        /// <summary>
        /// Restores the default-constructor values but leaves IntervalSupp and Initialized
        /// unchanged.
        /// </summary>
        public void Clear()
        {
            _numval = 0;
            _numval_L = 0;
            _valformat = Val_Format.COMMON;
            _strval = "";
            _Unit = 1;
        }

        public void Initialize()
        {
            _initialized = true;
        }

        /// <summary>
        /// Compares NumVal only, with an absolute tolerance of 1e-5, so StrVal, unit and NumVal_L
        /// are ignored; vh must not be null.
        /// </summary>
        public bool IsEqualWithEps(ValueHolder vh)
        {
            return Math.Abs(_numval - vh.NumVal) < (1.0E-5f);
        }

        /// <summary>
        /// Round-trips d through the current culture's default text, so both fields keep only what
        /// that text holds, and NumVal receives the file time of the result. With
        /// ParseDateShortForm the time of day is dropped, so a date at 14:30 becomes midnight of
        /// that day.
        /// </summary>
        public static void SetUpDate(DateTime d, ValueHolder vh)
        {
            DateTime tempDT = DateTime.Parse(d.ToString());
            if (ParseDateShortForm)                
            {
                tempDT = DateTime.Parse(tempDT.ToShortDateString());
                vh.SetUp(tempDT.ToFileTime(), tempDT.ToShortDateString());
            }
            else
                vh.SetUp(tempDT.ToFileTime(), tempDT.ToString());
        }

        public static DateTime ToDateTime(double numval)
        {
            return DateTime.FromFileTime((long)numval);
        }

        public static DateTime ToDateTime(ValueHolder vh)
        {
            return DateTime.FromFileTime((long)vh.NumVal);
        }

        public static Color ToColor(double numval)
        {
            return Color.FromArgb((int)numval);
        }

        /// <summary>
        /// Tries the current culture first and then en-US. Only when both fail, including failures
        /// inside SetUpDate, is InvalidDateException thrown, and in that case vh is left unchanged.
        /// </summary>
        public static void ParseDate(string date, ValueHolder vh)
        { 
            DateTime dt = DateTime.Now;
            try
            {
                dt = DateTime.Parse(date);
                SetUpDate(dt, vh);
            }
            catch (Exception)
            {
                try
                {
                    dt = DateTime.Parse(date, System.Globalization.CultureInfo.GetCultureInfo("en-us"));
                    SetUpDate(dt, vh);
                }
                catch
                {
                    throw new InvalidDateException(date);
                }
            }
			
        }

        /// <summary>
        /// Two nulls are equal and a null left operand equals nothing else; otherwise Equals
        /// decides.
        /// </summary>
        public static bool operator ==(ValueHolder a, ValueHolder b)
        {
            if (((object)a) == null && ((object)b) == null) return true;
            if (((object)a) == null) return false;

            return a.Equals(b);
        }

        public static bool operator !=(ValueHolder a, ValueHolder b)
        {
            return !(a == b);
        }

        /// <summary>
        /// Compares NumVal, NumVal_L, StrVal, format and unit, but not IntervalSupp or Initialized.
        /// </summary>
        public override bool Equals(Object obj)
        {
            if (((object)obj as ValueHolder) == null) return false; 

          
            ValueHolder a = (ValueHolder)(obj as ValueHolder);
            ValueHolder b = this;

            return b._numval == a._numval &&
                    b._numval_L == a._numval_L &&
                    b._strval == a._strval &&                    
                    b._valformat == a._valformat && 
                    b._Unit == a._Unit;
        }

        public override int GetHashCode()
        {
            return base.GetHashCode();
        }

        /// <summary>
        /// Reads the BinSer layout: NumVal, NumVal_L, StrVal, unit, format, interval. Initialized
        /// keeps its prior value.
        /// </summary>
        public void BinDeser(byte[] data)
        {
            using (MemoryStream ms = new MemoryStream(data))
            {
                BinaryReader br = new BinaryReader(ms);
                _numval = br.ReadDouble();
                _numval_L = br.ReadDouble();
                _strval = br.ReadString();
                _Unit = br.ReadInt32();
                _valformat = (Val_Format)br.ReadInt32();
                _interval = (Interval_Support)br.ReadInt32();
            }
        }

        /// <summary>
        /// A null StrVal is replaced with "" on the instance itself before writing. The capacity is
        /// only a first guess: 28 fixed bytes for two doubles and three ints, plus room for the
        /// string.
        /// </summary>
        public byte[] BinSer() 
        {
            if (_strval == null) _strval = "";
            using (MemoryStream ms = new MemoryStream(_strval.Length * 2 + 30))
            {
                BinaryWriter bw = new BinaryWriter(ms);
                bw.Write(_numval);
                bw.Write(_numval_L);
                bw.Write(_strval);
                bw.Write(_Unit);
                bw.Write((int)_valformat);
                bw.Write((int)_interval);
                return ms.ToArray();
            }
        }
    }
}
