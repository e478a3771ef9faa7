/*
 * Stand-in for the ILOG.J2CsMapping run-time of the Java-to-C# translator (not available from any
 * registry), written from its callers in valrinex, valrinex.prochart.control and the VB parts.
 * The java.util pieces the translated code calls: StringTokenizer, Properties (with the
 * .properties file format), a Java-style calendar, event and exception base types, and small
 * string, date and number helpers.
 */
using System;
using System.Collections;
using System.Globalization;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;

namespace ILOG.J2CsMapping.Util
{
    /// <summary>Marker interface of all listener interfaces (java.util.EventListener).</summary>
    public interface IEventListener
    {
    }

    [Serializable]
    public class EventObject
    {
        [NonSerialized]
        protected object source;

        public EventObject(object source)
        {
            this.source = source;
        }

        /// <summary>The object the event happened on; a component that passes an event on sets itself here.</summary>
        public object Source
        {
            get { return source; }
            set { source = value; }
        }
    }

    /// <summary>Thrown when text cannot be parsed as a date or a number.</summary>
    public class ParseException : Exception
    {
        public ParseException(string message, int errorOffset) : base(message)
        {
        }
    }

    /// <summary>
    /// Splits a string into tokens at any of the delimiter characters; delimiters are never
    /// returned and empty tokens are skipped, as in Java.
    /// </summary>
    public class StringTokenizer
    {
        private readonly string text;
        private readonly string delimiters;
        private int position;

        public StringTokenizer(string text, string delimiters)
        {
            this.text = text;
            this.delimiters = delimiters;
        }

        private int SkipDelimiters(int from)
        {
            while (from < text.Length && delimiters.IndexOf(text[from]) >= 0)
                from++;
            return from;
        }

        public bool HasMoreTokens()
        {
            return SkipDelimiters(position) < text.Length;
        }

        public bool HasMoreElements()
        {
            return HasMoreTokens();
        }

        /// <summary>Throws InvalidOperationException when no token is left.</summary>
        public string NextToken()
        {
            int start = SkipDelimiters(position);
            if (start >= text.Length)
                throw new InvalidOperationException("no more tokens");
            int end = start;
            while (end < text.Length && delimiters.IndexOf(text[end]) < 0)
                end++;
            position = end;
            return text.Substring(start, end - start);
        }

        public int CountTokens()
        {
            int count = 0;
            int p = position;
            while (true)
            {
                p = SkipDelimiters(p);
                if (p >= text.Length)
                    return count;
                while (p < text.Length && delimiters.IndexOf(text[p]) < 0)
                    p++;
                count++;
            }
        }
    }

    /// <summary>
    /// String keys and values in a hash table, read from and written to streams in the Java
    /// .properties format (key=value or key:value or key value, # and ! comments, backslash
    /// continuation lines and escapes, ISO-8859-1 text).
    /// </summary>
    public class Properties : Hashtable
    {
        public string GetProperty(string key)
        {
            return this[key] as string;
        }

        public string GetProperty(string key, string defaultValue)
        {
            string value = GetProperty(key);
            return value ?? defaultValue;
        }

        public object SetProperty(string key, string value)
        {
            object old = this[key];
            this[key] = value;
            return old;
        }

        public void Load(Stream stream)
        {
            TextReader reader = new StreamReader(stream, Encoding.GetEncoding("ISO-8859-1"));
            string line;
            while ((line = reader.ReadLine()) != null)
            {
                string logical = line.TrimStart(' ', '\t', '\f');
                if (logical.Length == 0 || logical[0] == '#' || logical[0] == '!')
                    continue;
                while (EndsWithContinuation(logical))
                {
                    string next = reader.ReadLine();
                    logical = logical.Substring(0, logical.Length - 1);
                    if (next == null)
                        break;
                    logical += next.TrimStart(' ', '\t', '\f');
                }
                int i = 0;
                StringBuilder key = new StringBuilder();
                while (i < logical.Length)
                {
                    char c = logical[i];
                    if (c == '\\' && i + 1 < logical.Length)
                    {
                        i = Unescape(logical, i, key);
                        continue;
                    }
                    if (c == '=' || c == ':' || c == ' ' || c == '\t' || c == '\f')
                        break;
                    key.Append(c);
                    i++;
                }
                while (i < logical.Length && (logical[i] == ' ' || logical[i] == '\t' || logical[i] == '\f'))
                    i++;
                if (i < logical.Length && (logical[i] == '=' || logical[i] == ':'))
                    i++;
                while (i < logical.Length && (logical[i] == ' ' || logical[i] == '\t' || logical[i] == '\f'))
                    i++;
                StringBuilder value = new StringBuilder();
                while (i < logical.Length)
                {
                    if (logical[i] == '\\' && i + 1 < logical.Length)
                        i = Unescape(logical, i, value);
                    else
                        value.Append(logical[i++]);
                }
                this[key.ToString()] = value.ToString();
            }
        }

        private static bool EndsWithContinuation(string s)
        {
            int backslashes = 0;
            for (int i = s.Length - 1; i >= 0 && s[i] == '\\'; i--)
                backslashes++;
            return backslashes % 2 == 1;
        }

        /// <summary>Appends the escaped character at s[i] (a backslash) and returns the next index.</summary>
        private static int Unescape(string s, int i, StringBuilder sb)
        {
            char c = s[i + 1];
            switch (c)
            {
                case 't': sb.Append('\t'); return i + 2;
                case 'n': sb.Append('\n'); return i + 2;
                case 'r': sb.Append('\r'); return i + 2;
                case 'f': sb.Append('\f'); return i + 2;
                case 'u':
                    if (i + 6 <= s.Length)
                    {
                        sb.Append((char)Convert.ToInt32(s.Substring(i + 2, 4), 16));
                        return i + 6;
                    }
                    break;
            }
            sb.Append(c);
            return i + 2;
        }

        /// <summary>Writes every entry as key=value, with the header as a comment when not null.</summary>
        public void Save(Stream stream, string header)
        {
            TextWriter writer = new StreamWriter(stream, Encoding.GetEncoding("ISO-8859-1"));
            if (header != null)
                writer.WriteLine("#" + header);
            writer.WriteLine("#" + DateTime.Now.ToString("ddd MMM dd HH:mm:ss yyyy", CultureInfo.InvariantCulture));
            foreach (DictionaryEntry e in this)
                writer.WriteLine(Escape(e.Key.ToString(), true) + "=" + Escape(e.Value.ToString(), false));
            writer.Flush();
        }

        private static string Escape(string s, bool isKey)
        {
            StringBuilder sb = new StringBuilder();
            for (int i = 0; i < s.Length; i++)
            {
                char c = s[i];
                switch (c)
                {
                    case '\\': sb.Append("\\\\"); break;
                    case '\t': sb.Append("\\t"); break;
                    case '\n': sb.Append("\\n"); break;
                    case '\r': sb.Append("\\r"); break;
                    case '\f': sb.Append("\\f"); break;
                    case '=': case ':': case '#': case '!':
                        sb.Append('\\').Append(c); break;
                    case ' ':
                        if (isKey || i == 0) sb.Append('\\');
                        sb.Append(c);
                        break;
                    default:
                        if (c < 0x20 || c > 0xff)
                            sb.Append("\\u").Append(((int)c).ToString("X4"));
                        else
                            sb.Append(c);
                        break;
                }
            }
            return sb.ToString();
        }
    }

    public static class StringUtil
    {
        /// <summary>The string's bytes in UTF-8.</summary>
        public static byte[] GetBytes(string s)
        {
            return Encoding.UTF8.GetBytes(s);
        }

        public static int IndexOf(string s, string value, int startIndex)
        {
            if (startIndex >= s.Length)
                return value.Length == 0 ? s.Length : -1;
            return s.IndexOf(value, Math.Max(0, startIndex), StringComparison.Ordinal);
        }

        /// <summary>True when the whole string matches the regular expression.</summary>
        public static bool Matches(string s, string regex)
        {
            return Regex.IsMatch(s, "^(?:" + regex + ")$");
        }
    }

    public static class DateUtil
    {
        public static bool Before(DateTime? a, DateTime? b)
        {
            return a.Value < b.Value;
        }

        public static bool After(DateTime? a, DateTime? b)
        {
            return a.Value > b.Value;
        }
    }

    public static class IlNumber
    {
        public static string ToString(int i)
        {
            return i.ToString(CultureInfo.InvariantCulture);
        }

        public static string ToString(long l)
        {
            return l.ToString(CultureInfo.InvariantCulture);
        }

        /// <summary>Digits in the radix, lower case, with a leading minus for negatives (Java's Integer.toString).</summary>
        public static string ToString(int i, int radix)
        {
            if (i == 0)
                return "0";
            long v = Math.Abs((long)i);
            StringBuilder sb = new StringBuilder();
            while (v > 0)
            {
                sb.Insert(0, "0123456789abcdefghijklmnopqrstuvwxyz"[(int)(v % radix)]);
                v /= radix;
            }
            if (i < 0)
                sb.Insert(0, '-');
            return sb.ToString();
        }
    }

    /// <summary>Java's Double.parseDouble reads numbers the same way in every locale.</summary>
    public static class NumberFormatProvider
    {
        public static IFormatProvider NumberFormat
        {
            get { return CultureInfo.InvariantCulture.NumberFormat; }
        }
    }

    /// <summary>
    /// Java-style calendar over a DateTime: field numbers and values as in java.util.Calendar
    /// (MONTH counts from 0, DAY_OF_WEEK from SUNDAY = 1). Add on a field changes the date by
    /// that many units and carries into the larger fields; Set on a field keeps the others.
    /// </summary>
    public class ILOGCalendar
    {
        public const int YEAR = 1;
        public const int MONTH = 2;
        public const int DATE = 5;
        public const int DAY_OF_MONTH = 5;
        public const int DAY_OF_YEAR = 6;
        public const int DAY_OF_WEEK = 7;
        public const int HOUR = 10;
        public const int HOUR_OF_DAY = 11;
        public const int MINUTE = 12;
        public const int SECOND = 13;
        public const int MILLISECOND = 14;

        public const int SUNDAY = 1;
        public const int SATURDAY = 7;

        private DateTime time;

        protected ILOGCalendar(DateTime time)
        {
            this.time = time;
        }

        public static ILOGCalendar GetInstance()
        {
            return new ILOGCalendar(DateTime.Now);
        }

        public DateTime? GetTime()
        {
            return time;
        }

        public void SetTime(DateTime? date)
        {
            time = date.Value;
        }

        public int Get(int field)
        {
            switch (field)
            {
                case YEAR: return time.Year;
                case MONTH: return time.Month - 1;
                case DATE: return time.Day;
                case DAY_OF_YEAR: return time.DayOfYear;
                case DAY_OF_WEEK: return (int)time.DayOfWeek + 1;
                case HOUR: return time.Hour % 12;
                case HOUR_OF_DAY: return time.Hour;
                case MINUTE: return time.Minute;
                case SECOND: return time.Second;
                case MILLISECOND: return time.Millisecond;
            }
            throw new ArgumentException("unknown calendar field " + field);
        }

        public void Set(int field, int value)
        {
            Add(field, value - Get(field));
        }

        public void Add(int field, int amount)
        {
            switch (field)
            {
                case YEAR: time = time.AddYears(amount); return;
                case MONTH: time = time.AddMonths(amount); return;
                case DATE:
                case DAY_OF_YEAR:
                case DAY_OF_WEEK: time = time.AddDays(amount); return;
                case HOUR:
                case HOUR_OF_DAY: time = time.AddHours(amount); return;
                case MINUTE: time = time.AddMinutes(amount); return;
                case SECOND: time = time.AddSeconds(amount); return;
                case MILLISECOND: time = time.AddMilliseconds(amount); return;
            }
            throw new ArgumentException("unknown calendar field " + field);
        }
    }
}

namespace ILOG.J2CsMapping.Util.Culture
{
    public static class CultureInfoHelper
    {
        /// <summary>The culture for language and country, or for the language alone when that pair is unknown.</summary>
        public static CultureInfo CreateCultureInfo(string language, string country)
        {
            try
            {
                return new CultureInfo(language + "-" + country);
            }
            catch (ArgumentException)
            {
                return new CultureInfo(language);
            }
        }
    }
}

namespace ILOG.J2CsMapping.Util.Beans
{
    public class PropertyChangeEvent : EventObject
    {
        public PropertyChangeEvent(object source, string propertyName, object oldValue, object newValue) : base(source)
        {
        }
    }
}

namespace ILOG.J2CsMapping.Undo
{
    using ILOG.J2CsMapping.Util;

    public class UndoableEditEvent : EventObject
    {
        public UndoableEditEvent(object source) : base(source)
        {
        }
    }
}
