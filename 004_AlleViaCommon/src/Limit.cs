/*
 * Represents an interval end as a value plus a direction. Limits are ordered first by value and
 * then by direction, so two limits on the same value differ only by their side. Comparing with a
 * bare value treats it as a limit with direction None. DoubleLimit adds checks for NaN and
 * infinities.
 */
using System;

namespace AlleVia.Common
{
    [Serializable]
    public class Limit<T> : IEquatable<Limit<T>>, IComparable<Limit<T>>, IEquatable<T>, IComparable<T> where T : IEquatable<T>, IComparable<T>
    {

        public Limit(T value, Limit.DirectionEnum direction)
        {
            Value = value;
            Direction = direction;
        }

        private T _value;
        public virtual T Value { get { return _value; } protected set { _value = value; } }

        private Limit.DirectionEnum _direction;
        public virtual Limit.DirectionEnum Direction { get { return _direction; } protected set { _direction = value; } }

        public override string ToString() { return Value.ToString(); }

        public override bool Equals(object obj)
        {
            var limit = obj as Limit<T>;
            // A non-Limit object falls back to reference equality, so a bare value never equals a
            // Limit here; Equals(T) handles that case.
            if (limit == null)
                return base.Equals(obj);
            return Equals(limit);
        }

        public override int GetHashCode()
        {
            // Limits that compare equal have the same value and direction, and this hash combines
            // exactly those two.
            return Value.GetHashCode() ^ (int)Direction;
        }

        #region IEquatable<ContinuousLimit> Members

        public bool Equals(Limit<T> other)
        {
            return CompareTo(other) == 0;
        }

        #endregion

        #region IComparable<ContinuousLimit> Members

        public int CompareTo(Limit<T> other)
        {
            var valueComparison = Value.CompareTo(other.Value);
            return valueComparison != 0 ? valueComparison : Direction.CompareTo(other.Direction);
        }

        #endregion

        #region IEquatable<T> Members

        public bool Equals(T other)
        {
            return CompareTo(other) == 0;
        }

        #endregion

        #region IComparable<T> Members

        public int CompareTo(T other)
        {
            var valueComparison = Value.CompareTo(other);
            return valueComparison != 0 ? valueComparison : Direction.CompareTo(Limit.DirectionEnum.None);
        }

        #endregion
    }

    [Serializable]
    public class DoubleLimit : Limit<double>
    {
        public DoubleLimit(double value, Limit.DirectionEnum direction) : base(value, direction)
        {
            if (double.IsNaN(value))
                throw new ArgumentException("NaN");
            // The base constructor has already stored the passed direction; an infinite value
            // overrides it, minus infinity always to Right and plus infinity always to Left.
            if (double.IsNegativeInfinity(value))
                Direction = Limit.DirectionEnum.Right;
            if (double.IsPositiveInfinity(value))
                Direction = Limit.DirectionEnum.Left;
        }
    }
}
