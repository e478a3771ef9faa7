/*
 * The engine's time values: QfDateTime holds a UTC date and time with comparison and subtraction
 * in whole seconds; UtcTimeStamp is a moment, UtcTimeOnly keeps only the time of day and UtcDate
 * only the day, so SessionTime can compare times of day and days separately.
 */
using System;

namespace QuickFix
{
    public class QfDateTime
    {
        protected DateTime m_value;

        public QfDateTime(DateTime value)
        {
            m_value = value;
        }

        public DateTime getValue()
        {
            return m_value;
        }

        /// <summary>
        /// 1 is Sunday and 7 is Saturday, as StartDay and EndDay count them.
        /// </summary>
        public int getWeekDay()
        {
            return (int)m_value.DayOfWeek + 1;
        }

        public int getJulianDate()
        {
            // Day 0 of the OLE automation calendar (30 December 1899) is Julian day 2415019.
            return (int)m_value.Date.ToOADate() + 2415019;
        }

        public static bool operator <(QfDateTime a, QfDateTime b) { return a.m_value < b.m_value; }
        public static bool operator >(QfDateTime a, QfDateTime b) { return a.m_value > b.m_value; }
        public static bool operator <=(QfDateTime a, QfDateTime b) { return a.m_value <= b.m_value; }
        public static bool operator >=(QfDateTime a, QfDateTime b) { return a.m_value >= b.m_value; }
        public static bool operator ==(QfDateTime a, QfDateTime b) { return a.m_value == b.m_value; }
        public static bool operator !=(QfDateTime a, QfDateTime b) { return a.m_value != b.m_value; }

        /// <summary>
        /// Whole seconds from b to a.
        /// </summary>
        public static long operator -(QfDateTime a, QfDateTime b)
        {
            return (long)(a.m_value - b.m_value).TotalSeconds;
        }

        public override bool Equals(object obj)
        {
            QfDateTime other = obj as QfDateTime;
            return other != null && other.m_value == m_value;
        }

        public override int GetHashCode()
        {
            return m_value.GetHashCode();
        }
    }

    public class UtcTimeStamp : QfDateTime
    {
        public UtcTimeStamp() : base(DateTime.UtcNow) { }

        public UtcTimeStamp(DateTime value) : base(value) { }

        public void setCurrent()
        {
            m_value = DateTime.UtcNow;
        }
    }

    public class UtcTimeOnly : QfDateTime
    {
        public UtcTimeOnly(QfDateTime value) : base(DateTime.MinValue + value.getValue().TimeOfDay) { }

        public UtcTimeOnly(int hour, int minute, int second) : base(DateTime.MinValue + new TimeSpan(hour, minute, second)) { }
    }

    public class UtcDate : QfDateTime
    {
        public UtcDate(QfDateTime value) : base(value.getValue().Date) { }
    }
}
