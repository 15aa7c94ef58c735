/*
 * Describes a class of measurement units. A UnitClass holds its kind, its data type and a sorted
 * list of UnitDef entries keyed by integer, each with a conversion ratio. Numeric values are
 * converted into a unit by multiplying by its ratio and back by dividing. The object overloads
 * first dispatch on DataType, so only DBL values are scaled, while strings, dates and booleans are
 * only turned into their type. Unknown unit keys become UnknownUnitException and cast failures
 * become UnitConversionException.
 */
using System;
using System.Collections.Generic;
using System.Drawing;

namespace AlleVia.Common.Units
{
    [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    [Serializable]
    public sealed class UnitClass
    {
        Unit_Class _type;
        Var_Type _dataType;
        string _name;
        SortedList<int, UnitDef> _units = new SortedList<int, UnitDef>();
        /// <summary>
        /// The key that DefaultUnit looks up in Units; it starts at 1.
        /// </summary>
        int _defaultUnitID = 1;

        #region Constructors
        internal UnitClass()
        {
            _type = Unit_Class.EMPTY;
        }

        internal UnitClass(Unit_Class type)
        {
            _type = type;
        }
        #endregion

        #region Properties
        public string Name
        {
            get { return _name; }
            set { _name = value; }
        }

        public Var_Type DataType
        {
            get { return _dataType; }
            set { _dataType = value; }
        }

        public Unit_Class Type
        {
            get { return _type; }
            set { _type = value; }
        }

        /// <summary>
        /// Throws the SortedList's KeyNotFoundException when no unit is stored under DefaultUnitID.
        /// </summary>
        public UnitDef DefaultUnit
        {
            get
            {
                return this.Units[_defaultUnitID];
            }
        }

        public int DefaultUnitID
        {
            get { return _defaultUnitID; }
            set { _defaultUnitID = value; }
        }

        public SortedList<int, UnitDef> Units
        {
            get { return _units; }
            set { _units = value; }
        }

        /// <summary>
        /// Maps the unit class kind to the CLR type its values use: BOOL, COLOR and DAT get their
        /// own types, EMPTY, TEXT, NULL and CUSTOM are strings, and every other kind falls through
        /// to double.
        /// </summary>
        public Type RuntimeType
        {
            get
            {
                switch (_type)
                {
                    case (Unit_Class.BOOL):
                        return typeof(bool);
                    case (Unit_Class.COLOR):
                        return typeof(Color);
                    case (Unit_Class.DAT):
                        return typeof(DateTime);
                    case (Unit_Class.EMPTY):
                    case (Unit_Class.TEXT):
                    case (Unit_Class.NULL):
                    case (Unit_Class.CUSTOM):
                        return typeof(string);
                }

                return typeof(double);
            }
        }
        #endregion

        #region Value Manipulations
        /// <summary>
        /// Scales a value into the target unit by multiplying by its ratio: with Ratio 1000, 2.5
        /// becomes 2500. A missing unit key becomes UnknownUnitException. MathUtils.SmartRound is
        /// applied only when RoundResult is set.
        /// </summary>
        public double ValueToUnit(double Value, int TargetUnit, bool RoundResult)
        {
            double ratio;
            try { ratio = Units[TargetUnit].Ratio; }
            catch (Exception) { throw new UnknownUnitException("unit=" + TargetUnit.ToString() + " unitclass=" + this.Type); }

            Value *= ratio;

            if (RoundResult)
                return (double)MathUtils.SmartRound(Value);
            else
                return Value;
        }

        public double ValueFromUnit(double Value, Unit nSourceUnit)
        {
            double ratio;
            try { ratio = Units[(int)nSourceUnit].Ratio; }
            catch (Exception) { throw new UnknownUnitException("unit=" + nSourceUnit.ToString() + " unitclass=" + this.Type); }
            // Divides by the source ratio, the inverse of ValueToUnit: 2500 with Ratio 1000 gives
            // 2.5. A Ratio of 0 yields infinity or NaN rather than an exception.
            return (double)(Value / ratio);
        }

        /// <summary>
        /// Uses Convert, so a boxed int or a numeric string is accepted for DBL, and the numeric
        /// result is always rounded. Only InvalidCastException becomes UnitConversionException; a
        /// FormatException from Convert passes through unchanged.
        /// </summary>
        public object ValueToUnit(object Value, int nTargetUnit)
        {
            try
            {
                switch (this.DataType)
                {
                    case (Var_Type.STR):
                        return Convert.ToString(Value);
                    case (Var_Type.DAT):
                        return Convert.ToDateTime(Value);
                    case (Var_Type.DBL):
                        return this.ValueToUnit(Convert.ToDouble(Value), nTargetUnit, true);
                    case (Var_Type.BOOL):
                        return Convert.ToBoolean(Value);
                    default:
                        throw new NotSupportedException("? DataType=" + DataType.ToString() + " unitclass=" + Type.ToString());
                }
            }
            catch (InvalidCastException e)
            {
                throw new UnitConversionException("val=" + Value.ToString() + " dt=" + Type.ToString() + "; " + e.Message);
            }
        }

        public object ValueFromUnit(object Value, Unit nSourceUnit)
        {
            try
            {
                // Uses direct casts, so for DBL the value must already be a boxed double: a boxed
                // int throws InvalidCastException, which is reported as UnitConversionException.
                // Unlike ValueToUnit, this path does not round the result.
                switch (this.DataType)
                {
                    case (Var_Type.DBL):
                        return ValueFromUnit((double)Value, nSourceUnit);
                    case (Var_Type.STR):
                        return Value.ToString();
                    case (Var_Type.DAT):
                        return (DateTime)Value;
                    case (Var_Type.BOOL):
                        return (bool)Value;
                    default:
                        throw new NotSupportedException("dt=" + DataType + " for uc=" + Type.ToString());
                }
            }
            catch (InvalidCastException e)
            {
                throw new UnitConversionException("val=" + Value.ToString() + " dt=" + DataType.ToString() + "; " + e.Message);
            }
        }

        public override string ToString()
        {
            return String.Format("{0} ~ {1}", Name, DataType);
        }

        #endregion
    }

    [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    [Serializable()]
    public class UnitDef
    {
        #region Private Variables
        int _iD;
        string _name;
        double _ratio;
        /// <summary>
        /// Excluded from serialization, so a deserialized UnitDef has a null Owner.
        /// </summary>
        [NonSerialized]
        public UnitClass Owner = null;
        #endregion

        #region Properties
        public string Name
        {
            get { return _name; }
            set { _name = value; }
        }

        public int ID
        {
            get { return _iD; }
            set { _iD = value; }
        }

        /// <summary>
        /// The factor UnitClass uses: values are multiplied by it going into this unit and divided
        /// by it coming out.
        /// </summary>
        public double Ratio
        {
            get { return _ratio; }
            set { _ratio = value; }
        }
        #endregion

        public override string ToString()
        {
            return this.Name;
        }

    }
}
