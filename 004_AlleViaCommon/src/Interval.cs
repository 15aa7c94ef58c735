/*
 * Models an interval between two comparable ends that can be ordered against other intervals and
 * tested against single points. Interval<T> compares intervals by left end, then by right end, and
 * compares a point by whether the interval lies below it, contains it or lies above it.
 * ContinuousInterval<T> stores its ends as Limit<T> values, so open and closed ends differ only by
 * direction, and it wraps a point as a Limit with direction None before the same test. Text output
 * uses a static settings object per closed generic type and falls back to the class's Default when
 * none is set.
 */
using System;

namespace AlleVia.Common
{
    public static class Interval
    {

        public class FormatSettings
        {
            public string LeftParenthesis;
            /// <summary>
            /// Derived settings keep this "; " value, including ContinuousInterval's Default, which
            /// does not set Delimiter.
            /// </summary>
            public string Delimiter = "; ";
            public string RightParenthesis;

            public static readonly FormatSettings Default = new FormatSettings
                {
                    LeftParenthesis = "[", RightParenthesis = "]",
                };
        }

    }

    [Serializable]
    public class Interval<T> : Tuple<T, T>, IComparable<Interval<T>>, IEquatable<Interval<T>>, IComparable<T>, IEquatable<T>
        where T : IComparable<T>, IEquatable<T>
    {

        /// <summary>
        /// This field is static in a generic class, so each Interval&lt;T&gt; type has its own
        /// setting; ContinuousInterval&lt;T&gt; shares the one of Interval&lt;Limit&lt;T&gt;&gt;.
        /// </summary>
        private static Interval.FormatSettings _intervalSettings;
        public static Interval.FormatSettings Settings { get { return _intervalSettings; } set { _intervalSettings = value; } }

        public Interval(T left, T right) : base(left, right) { }

        private Interval() : this(default(T), default(T)) { }

        public override bool Equals(object obj)
        {
            var interval = obj as Interval<T>;
            // A non-interval of type T is tested as a point and is equal when the interval
            // contains it; anything else falls back to Tuple equality.
            if (interval == null)
                return ((obj != null) && (obj is T)) ? Equals((T)obj) : base.Equals(obj);
            return Equals(interval);
        }

        public override int GetHashCode()
        {
            // XOR gives (a, b) and (b, a) the same hash; intervals that compare equal still get
            // equal hashes.
            return Item1.GetHashCode() ^ Item2.GetHashCode();
        }

        public override string ToString()
        {
            return ToString(null);
        }

        public virtual string ToString(IFormatProvider provider)
        {
            var settings = Settings ?? Interval.FormatSettings.Default;
            return string.Format(provider, "{0}{1}{2}{3}{4}", settings.LeftParenthesis, Item1, settings.Delimiter, Item2, settings.RightParenthesis);
        }

        #region IComparable<Interval<T>> Members

        public int CompareTo(Interval<T> other)
        {
            var leftComparison = Item1.CompareTo(other.Item1);
            return leftComparison != 0 ? leftComparison : Item2.CompareTo(other.Item2);
        }

        #endregion

        #region IEquatable<Interval<T>> Members

        public bool Equals(Interval<T> other)
        {
            return CompareTo(other) == 0;
        }

        #endregion

        #region IComparable<T> Members

        public int CompareTo(T other)
        {
            var leftComparison = Item1.CompareTo(other);
            // Negative when the whole interval lies below the point, zero when the point lies
            // between the ends inclusive, positive when the left end is above it. For [2; 5]: 7
            // gives -1, 5, 3 and 2 give 0, and 1 gives a positive value.
            return leftComparison < 0 ? (Item2.CompareTo(other) < 0 ? -1 : 0) : leftComparison;
        }

        #endregion

        #region IEquatable<T> Members

        public bool Equals(T other)
        {
            return CompareTo(other) == 0;
        }

        #endregion
    }

    public static class ContinuousInterval
    {
        public class FormatSettings : Interval.FormatSettings
        {
            public string LeftLimitParenthesis;
            public string RightLimitParenthesis;

            public new static readonly FormatSettings Default = new FormatSettings
            {
                LeftParenthesis = "<",
                LeftLimitParenthesis = "(",
                RightLimitParenthesis = ")",
                RightParenthesis = ">",
            };
        }
    }

    [Serializable]
    public class ContinuousInterval<T> : Interval<Limit<T>>, IEquatable<T>, IComparable<T> where T : IEquatable<T>, IComparable<T>
    {
        /// <summary>
        /// An open left bound gets direction Right and an open right bound Left, a closed one None;
        /// containment then follows from comparing limits against a point of direction None.
        /// </summary>
        public ContinuousInterval(T left, bool isLeftOpen, T right, bool isRightOpen)
            : this(new Limit<T>(left, isLeftOpen ? Limit.DirectionEnum.Right : Limit.DirectionEnum.None),
                    new Limit<T>(right, isRightOpen ? Limit.DirectionEnum.Left : Limit.DirectionEnum.None)) { }

        protected ContinuousInterval(Limit<T> left, Limit<T> right) : base(left, right) { }

        #region IEquatable<T> Members

        public bool Equals(T other)
        {
            return CompareTo(other) == 0;
        }

        #endregion

        #region IComparable<T> Members

        public new int CompareTo(T other)
        {
            // Whether an open end contains its own value depends on how the DirectionEnum values
            // order against None in Limit<T>.CompareTo.
            return base.CompareTo(new Limit<T>(other, Limit.DirectionEnum.None));
        }

        #endregion

        public override string ToString(IFormatProvider provider)
        {
            // Settings is typed as the base settings, so a plain Interval.FormatSettings set on
            // Interval<Limit<T>> is used here too.
            var settings = Settings ?? ContinuousInterval.FormatSettings.Default;
            return string.Format(provider, "{0}{1}{2}{3}{4}", settings.LeftParenthesis, Item1, settings.Delimiter, Item2, settings.RightParenthesis);
        }
    }

    [Serializable]
    public class DoubleInterval : ContinuousInterval<double>
    {
        /// <summary>
        /// Uses DoubleLimit so that infinite ends get fixed directions and NaN ends are rejected.
        /// </summary>
        public DoubleInterval(double left, bool isLeftOpen, double right, bool isRightOpen)
            : base(new DoubleLimit(left, isLeftOpen ? Limit.DirectionEnum.Right : Limit.DirectionEnum.None),
                    new DoubleLimit(right, isRightOpen ? Limit.DirectionEnum.Left : Limit.DirectionEnum.None)) { }
    }
}
