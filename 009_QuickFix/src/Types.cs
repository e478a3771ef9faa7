/*
 * Decides whether a UTC timestamp falls inside a configured session window and whether two
 * timestamps belong to the same occurrence of that window. A window is either daily, with start
 * and end times and both days set to -1, or weekly, with start and end weekdays as well. The
 * instance methods choose the daily or weekly static overload by checking whether both days are
 * negative, and compare against the current time. Settings.get collects every section with a
 * matching name.
 */
using System;
using System.Collections.Generic;


namespace QuickFix
{
    public class SessionTime
    {
        public SessionTime(UtcTimeOnly startTime, UtcTimeOnly endTime, Int32 startDay, Int32 endDay)
        {
            m_startTime = startTime;
            m_endTime = endTime;
            m_startDay = startDay;
            m_endDay = endDay;
            // When a weekly window starts and ends on the same weekday with the end after the
            // start, the end is set equal to the start. The weekly check then never returns false,
            // because a time cannot be both before and after the same time. isSameSession also
            // returns true for equal times, so such a window covers the whole week.
            if (startDay > 0 && endDay > 0 && startDay == endDay && endTime > startTime)
            {
                m_endTime = m_startTime;
            }
        }

        public SessionTime(UtcTimeOnly startTime, UtcTimeOnly endTime)
        {
            m_startTime = startTime;
            m_endTime = endTime;
            m_startDay = -1;
            m_endDay = -1;
        }

        // returns true if the timestamp is in an intraday session
        // or false if the time is outside of the session
        public static bool isSessionTime(UtcTimeOnly start, UtcTimeOnly end, UtcTimeStamp time)
        {
            UtcTimeOnly time2 = new UtcTimeOnly(time);
            // Normal Situation : start is less than end
            if (start < end)
            {
                return (time2 >= start && time2 <= end);
            }

            if (time2 >= start || time2 <= end)
            {
                return true;
            }

            return false;
        }

        // returns true if the timestamp is in a session
        // or false if the time is outside of the session
        public static bool isSessionTime(UtcTimeOnly startTime, UtcTimeOnly endTime, Int32 startDay, Int32 endDay, UtcTimeStamp time)
        {
            Int32 weekDay = time.getWeekDay();
            UtcTimeOnly timeOnly = new UtcTimeOnly(time);
            // With equal days the weekday is not checked: only times strictly between end and
            // start are out. For example, with start 18:00 and end 08:00, 12:00 on any day is out.
            if (startDay == endDay)
            {
                if ((timeOnly < startTime && timeOnly > endTime))
                {
                    return false;
                }
            }
            else if (startDay < endDay)
            {
                // Example with startDay 2 and endDay 6: days 1 and 7 are out, day 2 before the
                // start time is out, and day 6 after the end time is out.
                if ((weekDay < startDay || weekDay > endDay))
                {
                    return false;
                }

                if (weekDay == startDay && (timeOnly < startTime))
                {
                    return false;
                }

                if (weekDay == endDay && (timeOnly > endTime))
                {
                    return false;
                }
            }
            else if (startDay > endDay)
            {
                // A start day after the end day wraps over the week end. With startDay 6 and
                // endDay 2, only days 3 to 5 are out, besides the time limits on the two boundary
                // days.
                if (weekDay < startDay && weekDay > endDay)
                {
                    return false;
                }

                if (weekDay == startDay && (timeOnly < startTime))
                {
                    return false;
                }

                if (weekDay == endDay && (timeOnly > endTime))
                {
                    return false;
                }
            }
            return true;
        }

        // returns true if the timestamps are in the same session
        // or false if the times are in different sessions
        public static bool isSameSession(UtcTimeOnly start, UtcTimeOnly end, UtcTimeStamp time1, UtcTimeStamp time2)
        {
            if (!isSessionTime(start, end, time1))
            {
                return false;
            }

            if (!isSessionTime(start, end, time2))
            {
                return false;
            }

            if (time1 == time2)
            {
                return true;
            }

            // Normal Situation : start is less than end
            if (start < end || start == end)
            {
                // A window that does not wrap midnight lies within one UTC date, so matching dates
                // mean the same session.
                UtcDate date1 = new UtcDate(time1);
                UtcDate date2 = new UtcDate(time2);
                return date1 == date2;
            }

            // Current day starts after the session date
            Int64 timeDiff = (86400 - (start - end));
            if (time1 > time2)
            {
                UtcTimeOnly to = new UtcTimeOnly(time2);

                // Seconds from session start to the earlier timestamp, wrapped into one day. With
                // start 22:00 and an earlier time of 02:00, -72000 becomes 14400, so the later
                // time must come less than 28800 - 14400 = 14400 seconds later, which means before
                // 06:00 that morning.
                Int64 sessionTime = to - start;
                if (sessionTime < 0)
                {
                    sessionTime = 86400 - (System.Math.Abs(sessionTime));
                }

                return time1 - time2 < (timeDiff - sessionTime);
            }
            else
            {
                UtcTimeOnly from = new UtcTimeOnly(time1);

                Int64 sessionTime = from - start;
                if (sessionTime < 0)
                {
                    sessionTime = 86400 - (System.Math.Abs(sessionTime));
                }

                return time2 - time1 < (timeDiff - sessionTime);
            }
        }

        // returns true if the timestamps are in the same session
        // or false if the times are in different sessions
        public static bool isSameSession(UtcTimeOnly startTime, UtcTimeOnly endTime, Int32 startDay, Int32 endDay, UtcTimeStamp time1, UtcTimeStamp time2)
        {
            if (!isSessionTime(startTime, endTime, startDay, endDay, time1))
            {
                return false;
            }

            if (!isSessionTime(startTime, endTime, startDay, endDay, time2))
            {
                return false;
            }

            // Steps back to the most recent startDay on or before each timestamp; equal Julian
            // dates mean the same weekly session. Adding 7 keeps the remainder non-negative. For
            // example, with startDay 2 and weekday 1, (1 - 2 + 7) % 7 is 6, so the date moves back
            // six days.
            Int32 jcd1 = time1.getJulianDate() - ((time1.getWeekDay() - startDay + 7) % 7);
            Int32 jcd2 = time2.getJulianDate() - ((time2.getWeekDay() - startDay + 7) % 7);
            return jcd1 == jcd2;
        }

        public bool isSessionTime()
        {
            if (m_startDay < 0 && m_endDay < 0)
            {
                return isSessionTime(m_startTime, m_endTime, new UtcTimeStamp());
            }
            else
            {
                return isSessionTime(m_startTime, m_endTime, m_startDay, m_endDay, new UtcTimeStamp());
            }
        }

        public bool isSameSession(UtcTimeStamp time1, UtcTimeStamp time2)
        {
            // Equal start and end times count every pair of timestamps as the same session,
            // without checking that either one is inside a session.
            if (m_startTime == m_endTime)
            {
                return true;
            }

            if (m_startDay < 0 && m_endDay < 0)
            {
                return isSameSession(m_startTime, m_endTime, time1, time2);
            }
            else
            {
                return isSameSession(m_startTime, m_endTime, m_startDay, m_endDay, time1, time2);
            }
        }

        UtcTimeOnly m_startTime;
        UtcTimeOnly m_endTime;
        Int32 m_startDay;
        Int32 m_endDay;
    }
}

namespace QuickFix
{
    class Settings
    {
        /// <summary>
        /// Returns a new list of every section with the given name, in stored order; the list is
        /// empty when none match.
        /// </summary>
        public List<Dictionary> get(string name)
        {
            List<Dictionary> sections = new List<Dictionary>();
            foreach (Dictionary section in m_sections)
            {
                if (section.getName() == name)
                {
                    sections.Add(section);
                }
            }
            return sections;

        }

        List<Dictionary> m_sections;
    }
}
