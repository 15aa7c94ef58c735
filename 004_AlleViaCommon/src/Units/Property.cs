using System;
using System.Drawing;

namespace AlleVia.Common.Units
{
    /// <summary>
    /// Represents a single property
    /// </summary>
    [Serializable]
    [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    public sealed class Property : IEquatable<Property>
    {
        // propertydefinition bearing some important informations
        PropDef _propdef;
        ValueHolder _value;

        #region Constructors

        /// <summary>
        /// Default construktor
        /// </summary>
        public Property()
        {

        }
        /// <summary>
        /// Constructor with propertydefinition and memberinformation
        /// </summary>
        public Property(PropDef pd, ValueHolder vh)
        {
            _propdef = pd;
            _value = vh;
        }
        /// <summary>
        /// Constructor with propertydefinition
        /// </summary>
        /// <param name="pd"></param>
        public Property(PropDef pd)
            : this(pd, false)
        {
        }
        /// <summary>
        /// Constructor with propertydefinition, optionally initializing the ValueHolder
        /// </summary>
        /// <param name="pd"></param>
        /// <param name="initVH"></param>
        public Property(PropDef pd, bool initVH)
        {
            _propdef = pd;
            _value = new ValueHolder();
            // InitValHolder reads _propdef.UnitClass, so _propdef must be assigned first and must
            // not be null.
            InitValHolder();
            if (initVH)
                _value.Initialize();
        }
        /// <summary>
        /// Constructor with propertydefinition and unitinformation
        /// </summary>
        /// <param name="pd"></param>
        /// <param name="u"></param>
        public Property(PropDef pd, UnitDef u)
        {
            _propdef = pd;
            _value = new ValueHolder();
            InitValHolder();
            _value.UNIT = u.ID;
        }

        /// <summary>
        /// Constructor with UnitClass and ValueHolder members
        /// </summary>
        /// <param name="uc"></param>
        /// <param name="vh"></param>
        public Property(Unit_Class uc, ValueHolder vh)
            : this(uc, "---", Prop_Type.CUSTOM, false)
        {
            // The holder made by the chained constructor is replaced by vh, which is then
            // initialized; initVH is false in the chain, so Initialize runs once.
            _value = vh;
            _value.Initialize();
        }
        /// <summary>
        /// Constructor with UnitClass, Name and Type members
        /// </summary>
        /// <param name="uc"></param>
        /// <param name="name"></param>
        /// <param name="type"></param>
        public Property(Unit_Class uc, string name, Prop_Type type)
            : this(uc, name, type, false)
        {

        }
        /// <summary>
        /// Constructor with given three values
        /// </summary>
        /// <param name="uc"></param>
        /// <param name="name"></param>
        /// <param name="type"></param>
        /// <param name="initVH"></param>
        /// added parameter to say whether to init the ValueHolder or not
        /// Because of obvious reasons, we don't want to bloat the ValueHolder structure with bool InitMe or something like that.
        public Property(Unit_Class uc, string name, Prop_Type type, bool initVH)
        {
            // The definition is looked up by type, name and unit class; InitValHolder below
            // depends on it.
            this._propdef = PropDefArray.Instance[type, name, uc];
            _value = new ValueHolder();
            InitValHolder();
            if (initVH)
                _value.Initialize();
        }

        /// <summary>
        /// Inicializuje hodnotu 
        /// </summary>
        private void InitValHolder()
        {
            // UNIT is the key later used to look up Units for the ratio and name, so it must be a
            // valid ID in this unit class.
            _value.UNIT = _propdef.UnitClass.DefaultUnit.ID;
        }

        #endregion

        #region GetSet Methods
        /// <summary>
        /// Hodnota vlastnosti
        /// </summary>
        public ValueHolder ValueHolder
        {
            get { return _value; }
            set { _value = value; }
        }
        /// <summary>
        /// Definice vlastnosti
        /// </summary>
        public PropDef PropDef
        {
            get { return _propdef; }
            set { _propdef = value; }
        }
        #endregion

        #region global methods

        /// <summary>
        /// ToString
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            return PropDef.ToString() + " = " + ValueHolder.ToString() + " " + PropDef.UnitClass.Units[_value.UNIT];
        }
        /// <summary>
        /// Converts string to certain value based on the type in the Propdef
        /// </summary>
        /// <param name="s">String to parse</param>
        /// <returns>Is everything all right?</returns>
        public bool Parse(string s)
        {
            string dummy;
            // The parser's message is discarded; use the overload with outmsg to get it.
            return Singleton<UnitClassHolder>.Instance.Parse(s, this, out dummy);
        }
        public bool Parse(string s, out string outmsg)
        {
            return Singleton<UnitClassHolder>.Instance.Parse(s, this, out outmsg);
        }
        /// <summary>
        /// Gets the value without the type
        /// </summary>
        /// <returns></returns>
        public string ValueString()
        {
            // A null or blank StrVal gives an empty string whatever NumVal holds.
            if (_value.StrVal == null || _value.StrVal.Trim() == string.Empty)
                return string.Empty;

            UnitDef u = _propdef.UnitClass.DefaultUnit;

            string outStr = _value.ToString();
            string unitStr = _propdef.UnitClass.Units[_value.UNIT].Name;
            // The unit name is appended only when it is not blank.
            if (unitStr.Trim() != "")
                outStr += " " + unitStr;

            return outStr;
        }
        /// <summary>
        /// Gets a readily formated string for display, it doesn't fix the interval between low and high numbers though.
        /// Still, use Prop_Support.Demand if you really want to represent just single value. Those strings
        /// are like height, depth, count, amount, girth, aperture, size, etc.
        /// </summary>
        /// <returns>the number combined with unit ratio and if necessary shows also the unit name</returns>
        public string GetDisplayValue()
        {
            if (_propdef.Unit_Class == Unit_Class.TEXT)
                return ValueString();

            string outStr = MathUtils.RoundedValue((_value.NumVal * this.PropDef.UnitClass.Units[_value.UNIT].Ratio));
            // For AREA in unit 5 a rounded "0" falls back to the stored text, which SetUpStrVal
            // leaves untouched for that unit.
            if (outStr == "0" && _propdef.Unit_Class == Unit_Class.AREA && _value.UNIT == (byte)5)
                return ValueString();

            // A non-zero low value turns the output into "low ~ high"; a low value of exactly 0
            // shows one number only.
            if (_value.NumVal_L != 0)
                outStr = MathUtils.RoundedValue((_value.NumVal_L * this.PropDef.UnitClass.Units[_value.UNIT].Ratio)) + " ~ " + outStr;

            if (IsUnitType())
                outStr += (" " + this.PropDef.UnitClass.Units[_value.UNIT].Name);

            return outStr;
        }
        public void SetUpStrVal()
        {
            // AREA in unit 5 keeps its own StrVal; every other case rebuilds it from the numbers
            // and the current unit's ratio.
            if (_propdef.Unit_Class != Unit_Class.AREA || _value.UNIT != (byte)5)
                _value.StrVal = GetStrValue(_value.NumVal, _value.NumVal_L, this.PropDef.UnitClass.Units[_value.UNIT].Ratio);
        }
        /// <summary>
        /// More advanced StrVal setter, takes into account unit ratio. Used in public methods, in other it is unnecessary.
        /// </summary>
        /// <param name="num">number and unit ratio</param>
        /// <param name="num_l">low demand and unit ratio</param>
        /// <returns>string value</returns>
        public static string GetStrValue(double num, double num_l, double unit_ratio)
        {
            // Both numbers are scaled by the ratio before rounding, e.g. num 10, num_l 2, ratio
            // 1000 gives "2000 ~ 10000" before MathUtils rounding.
            string outStr = MathUtils.RoundedValue((num * unit_ratio));
            if (num_l != 0)
                outStr = MathUtils.RoundedValue((num_l * unit_ratio)) + " ~ " + outStr;

            return outStr;
        }
        #endregion

        #region Public Members
        public bool IsEmptyType()
        {
            return this.PropDef.IsEmptyType();
        }
        public bool IsUnitType()
        {
            return this.PropDef.IsUnitType();
        }

        #endregion

        #region Public Values setters
        public void Set(double val)
        {
            // The text is cleared and StrVal is rebuilt from the number; Set(string) stores 0 and
            // keeps the text without that rebuild.
            _value.SetUp(val, "");

            // replication of the automation of UnitDef and StrVal
            SetUpStrVal();
        }
        public void Set(string val)
        {
            _value.SetUp(0, val);
        }
        public void Set(bool value)
        {
            _value.SetUp(value);
        }

        #endregion

        #region private stuff
        internal void ClearValue()
        {
            _value.Clear();
        }
        #endregion


        #region Explicit operators
        public static explicit operator DateTime(Property p)
        {
            // A null operand throws InvalidOperationException rather than a
            // NullReferenceException.
            if (p == null)
                throw new InvalidOperationException();

            if (p.PropDef.Unit_Class != Unit_Class.DAT)
                throw new InvalidDateException(p.ToString());

            return ValueHolder.ToDateTime(p.ValueHolder);
        }
        public static explicit operator Color(Property p)
        {
            if (p == null)
                throw new InvalidOperationException();

            if (p.PropDef.Unit_Class != Unit_Class.COLOR)
                throw new InvalidColorException(p.ToString());

            // NumVal is truncated to int and taken as a packed ARGB value.
            return Color.FromArgb((int)p.ValueHolder.NumVal);
        }
        public static explicit operator bool(Property p)
        {
            if (p == null)
                throw new InvalidOperationException();

            if (p.PropDef.Unit_Class != Unit_Class.BOOL)
                throw new InvalidBooleanException(p.ToString());

            // Only a NumVal of exactly 1 reads as true; every other value is false.
            return p.ValueHolder.NumVal == 1 ? true : false;
        }
        public static explicit operator string(Property p)
        {
            if (p == null)
                throw new InvalidOperationException();

            return p.ValueString();
        }
        public static explicit operator double(Property p)
        {
            if (p == null)
                throw new InvalidOperationException();

            // No unit class check here, and the raw NumVal is returned without the unit ratio,
            // unlike GetDisplayValue.
            return p.ValueHolder.NumVal;
        }
        public static explicit operator float(Property p)
        {
            if (p == null)
                throw new InvalidOperationException();

            return (float)p.ValueHolder.NumVal;
        }

        #endregion

        #region == Overload
        public static bool operator ==(Property a, Property b)
        {
            // If both are null, return true.
            if (((object)a == null) && ((object)b == null))
            {
                return true;
            }

            // If only the first is null, return false.
            if ((object)a == null)
            {
                return false;
            }

            // Return true if the fields match:
            return a.Equals(b);
        }
        public static bool operator !=(Property a, Property b)
        {
            return !(a == b);
        }
        public override bool Equals(object obj)
        {
            Property p = obj as Property;

            if ((object)p == null)
            {
                return false;
            }

            return this._propdef == p._propdef && this._value == p._value;
        }

        public override int GetHashCode()
        {
            // ToString includes the value and unit name, so the hash changes whenever the value or
            // unit changes.
            return this.ToString().GetHashCode() ^ this.PropDef.Type.GetHashCode();
        }
        #endregion

        #region Default Representation

        /// <summary>
        /// Returns the value of the property by its type.
        /// </summary>
        /// <returns>Return object representation as object.</returns>
        public object ReturnValueByType()
        {
            Type t = this.PropDef.RuntimeType;

            if (t == typeof(Color))
                return (Color)this;
            else if (t == typeof(DateTime))
                return (DateTime)this;
            else if (t == typeof(Boolean))
                return (Boolean)this;
            else if (t == typeof(string))
                return (string)this;
            else if (t == typeof(Double) && _value.IntervalSupp != Interval_Support.DEMAND)
                return MathUtils.SmartRound((_value.NumVal * this.PropDef.UnitClass.Units[_value.UNIT].Ratio));
            else
                return this.GetDisplayValue();
        }

        #endregion

        #region Miscellaneous
        /// <summary>
        /// Returns a deep copy of this element.
        /// </summary>
        /// <returns>Deep copy of the element.</returns>
        public Property Clone()
        {
            return new Property(this._propdef.Clone(), this._value.Clone());
        }


        public bool Equals(Property other)
        {
            if ((object)other == null)
                return false;
            else
                return this.Equals((object)other);
        }
        #endregion
    }
}
