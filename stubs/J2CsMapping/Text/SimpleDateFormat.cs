/*
 * Stand-in for the ILOG.J2CsMapping run-time of the Java-to-C# translator (not available from any
 * registry), written from its callers: java.text.SimpleDateFormat. It formats and parses with
 * Java date patterns (y M d E H k K h m s S a D w z Z, text in single quotes, '' for a quote),
 * using the month and day names of its culture. The VB chart host passes .NET culture patterns,
 * so the .NET AM/PM designator "tt" ("t" for its first letter) is accepted as well. Parsing is lenient as in Java: field values out
 * of range carry into the next field, and a numeric field followed directly by another numeric
 * field (as in "HHmm") reads exactly its pattern width.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;

namespace ILOG.J2CsMapping.Text
{
    public class SimpleDateFormat : IlFormat
    {
        /// <summary>One run of the pattern: a field letter with its count, or literal text.</summary>
        private class Token
        {
            public char letter;
            public int count;
            public string literal;

            public bool IsNumeric
            {
                get
                {
                    switch (letter)
                    {
                        case 'y': case 'd': case 'H': case 'k': case 'K': case 'h': case 'm':
                        case 's': case 'S': case 'D': case 'w': case 'F': case 'u':
                            return true;
                        case 'M':
                            return count < 3;
                    }
                    return false;
                }
            }
        }

        public const int LONG = 1;
        public const int MEDIUM = 2;
        public const int SHORT = 3;

        private string pattern;
        private List<Token> tokens;
        private readonly CultureInfo culture;

        public SimpleDateFormat(string pattern) : this(pattern, CultureInfo.CurrentCulture)
        {
        }

        public SimpleDateFormat(string pattern, CultureInfo culture)
        {
            this.culture = culture;
            ApplyPattern(pattern);
        }

        /// <summary>The culture's date pattern for the style (LONG, MEDIUM or SHORT).</summary>
        public static SimpleDateFormat GetDateInstance(int style)
        {
            CultureInfo c = CultureInfo.CurrentCulture;
            return new SimpleDateFormat(DatePattern(c, style), c);
        }

        /// <summary>The culture's date and time patterns, MEDIUM style.</summary>
        public static SimpleDateFormat GetDateTimeInstance()
        {
            CultureInfo c = CultureInfo.CurrentCulture;
            return new SimpleDateFormat(DatePattern(c, MEDIUM) + " " + TimePattern(c, MEDIUM), c);
        }

        private static string DatePattern(CultureInfo c, int style)
        {
            // Any style up to LONG takes the culture's long date pattern, and MEDIUM and SHORT
            // both take its short date pattern. Java instead looks up a separate pattern for each
            // style.
            return FromNetPattern(style <= LONG ? c.DateTimeFormat.LongDatePattern : c.DateTimeFormat.ShortDatePattern);
        }

        private static string TimePattern(CultureInfo c, int style)
        {
            return FromNetPattern(style == SHORT ? c.DateTimeFormat.ShortTimePattern : c.DateTimeFormat.LongTimePattern);
        }

        /// <summary>Turns a .NET date pattern into the Java pattern that shows the same.</summary>
        private static string FromNetPattern(string net)
        {
            StringBuilder sb = new StringBuilder();
            for (int i = 0; i < net.Length; )
            {
                char c = net[i];
                int run = 1;
                while (i + run < net.Length && net[i + run] == c)
                    run++;
                switch (c)
                {
                    case 'd':
                        sb.Append(run >= 3 ? new string('E', run == 3 ? 3 : 4) : new string('d', run));
                        break;
                    case 't':
                        sb.Append('a');
                        break;
                    case 'f':
                    case 'F':
                        sb.Append('S', run);
                        break;
                    case 'g':
                        sb.Append('G');
                        break;
                    case '\'':
                    case '"':
                        {
                            int end = net.IndexOf(c, i + 1);
                            if (end < 0) end = net.Length;
                            sb.Append('\'').Append(net, i + 1, end - i - 1).Append('\'');
                            run = end - i + 1;
                            break;
                        }
                    case '\\':
                        if (i + 1 < net.Length)
                            sb.Append('\'').Append(net[i + 1]).Append('\'');
                        run = 2;
                        break;
                    default:
                        if ((c >= 'a' && c <= 'z') || (c >= 'A' && c <= 'Z'))
                        {
                            if ("yMHhms".IndexOf(c) >= 0)
                                sb.Append(c, run);
                            else
                                sb.Append('\'').Append(c, run).Append('\'');
                        }
                        else
                            sb.Append(c, run);
                        break;
                }
                i += run;
            }
            return sb.ToString();
        }

        public void ApplyPattern(string pattern)
        {
            this.pattern = pattern;
            tokens = new List<Token>();
            StringBuilder literal = new StringBuilder();
            for (int i = 0; i < pattern.Length; )
            {
                char c = pattern[i];
                if (c == '\'')
                {
                    if (i + 1 < pattern.Length && pattern[i + 1] == '\'')
                    {
                        literal.Append('\'');
                        i += 2;
                        continue;
                    }
                    int j = i + 1;
                    while (j < pattern.Length)
                    {
                        if (pattern[j] == '\'')
                        {
                            if (j + 1 < pattern.Length && pattern[j + 1] == '\'')
                            {
                                literal.Append('\'');
                                j += 2;
                                continue;
                            }
                            break;
                        }
                        literal.Append(pattern[j++]);
                    }
                    // In this stub, a quote that is never closed makes the rest of the pattern
                    // literal text. Java rejects such a pattern with IllegalArgumentException.
                    i = j + 1;
                }
                else if ((c >= 'a' && c <= 'z') || (c >= 'A' && c <= 'Z'))
                {
                    if (literal.Length > 0)
                    {
                        tokens.Add(new Token { literal = literal.ToString() });
                        literal.Length = 0;
                    }
                    int run = 1;
                    while (i + run < pattern.Length && pattern[i + run] == c)
                        run++;
                    tokens.Add(new Token { letter = c, count = run });
                    i += run;
                }
                else
                {
                    literal.Append(c);
                    i++;
                }
            }
            if (literal.Length > 0)
                tokens.Add(new Token { literal = literal.ToString() });
        }

        public string ToPattern()
        {
            return pattern;
        }

        public string Format(DateTime? date)
        {
            return Format(date.Value);
        }

        /// <summary>A date, or text that reads as one in the current culture (the chart's
        /// Visual Basic data reader hands the time already written out).</summary>
        public string Format(object obj)
        {
            if (obj is DateTime)
                return Format((DateTime)obj);
            // In this stub, text is read as a date in the current culture and then formatted, and
            // a number throws. Java's DateFormat.format(Object) throws IllegalArgumentException
            // for a string and formats a number as milliseconds.
            if (obj is string)
                return Format(Convert.ToDateTime(obj, CultureInfo.CurrentCulture));
            throw new ArgumentException("Cannot format given Object as a Date");
        }

        public string Format(DateTime date)
        {
            DateTimeFormatInfo names = culture.DateTimeFormat;
            StringBuilder sb = new StringBuilder();
            foreach (Token t in tokens)
            {
                if (t.literal != null)
                {
                    sb.Append(t.literal);
                    continue;
                }
                switch (t.letter)
                {
                    // The era is always the English "AD" or "BC" in this stub. Java takes the era
                    // names from the locale.
                    case 'G': sb.Append(date.Year > 0 ? "AD" : "BC"); break;
                    case 'y':
                        if (t.count == 2)
                            sb.Append((date.Year % 100).ToString("00"));
                        else
                            sb.Append(Pad(date.Year, t.count));
                        break;
                    case 'M':
                        if (t.count >= 4)
                            sb.Append(names.GetMonthName(date.Month));
                        else if (t.count == 3)
                            sb.Append(names.GetAbbreviatedMonthName(date.Month));
                        else
                            sb.Append(Pad(date.Month, t.count));
                        break;
                    case 'd': sb.Append(Pad(date.Day, t.count)); break;
                    case 'E':
                        sb.Append(t.count >= 4 ? names.GetDayName(date.DayOfWeek) : names.GetAbbreviatedDayName(date.DayOfWeek));
                        break;
                    case 'u': sb.Append(Pad(date.DayOfWeek == DayOfWeek.Sunday ? 7 : (int)date.DayOfWeek, t.count)); break;
                    case 'D': sb.Append(Pad(date.DayOfYear, t.count)); break;
                    case 'F': sb.Append(Pad((date.Day - 1) / 7 + 1, t.count)); break;
                    // Weeks here always start on Sunday, and the first week is the one holding 1
                    // January, whatever the culture. Java takes both rules from the locale.
                    case 'w': sb.Append(Pad(culture.Calendar.GetWeekOfYear(date, CalendarWeekRule.FirstDay, DayOfWeek.Sunday), t.count)); break;
                    case 'H': sb.Append(Pad(date.Hour, t.count)); break;
                    case 'k': sb.Append(Pad(date.Hour == 0 ? 24 : date.Hour, t.count)); break;
                    case 'K': sb.Append(Pad(date.Hour % 12, t.count)); break;
                    case 'h': sb.Append(Pad(date.Hour % 12 == 0 ? 12 : date.Hour % 12, t.count)); break;
                    case 'm': sb.Append(Pad(date.Minute, t.count)); break;
                    case 's': sb.Append(Pad(date.Second, t.count)); break;
                    case 'S': sb.Append(Pad(date.Millisecond, t.count)); break;
                    case 'a': sb.Append(AmPm(names, date.Hour < 12)); break;
                    case 't':
                        {
                            string ampm = AmPm(names, date.Hour < 12);
                            sb.Append(t.count >= 2 ? ampm : ampm.Substring(0, 1));
                            break;
                        }
                    case 'z':
                    case 'Z':
                        {
                            TimeSpan offset = TimeZoneInfo.Local.GetUtcOffset(date);
                            string sign = offset < TimeSpan.Zero ? "-" : "+";
                            offset = offset.Duration();
                            // In this stub, 'z' always writes the GMT offset of the machine's
                            // local zone. Java writes the name of the formatter's time zone when
                            // it has one.
                            if (t.letter == 'z')
                                sb.Append("GMT").Append(sign).Append(offset.Hours.ToString("00")).Append(':').Append(offset.Minutes.ToString("00"));
                            else
                                sb.Append(sign).Append(offset.Hours.ToString("00")).Append(offset.Minutes.ToString("00"));
                            break;
                        }
                    default:
                        // An unknown letter fails only here or in Parse, when it is used. Java
                        // already rejects it when the pattern is applied.
                        throw new ArgumentException("Illegal pattern character '" + t.letter + "'");
                }
            }
            return sb.ToString();
        }

        private static string AmPm(DateTimeFormatInfo names, bool am)
        {
            string s = am ? names.AMDesignator : names.PMDesignator;
            if (string.IsNullOrEmpty(s))
                s = am ? "AM" : "PM";
            return s;
        }

        private static string Pad(int value, int width)
        {
            return value.ToString(CultureInfo.InvariantCulture).PadLeft(width, '0');
        }

        public object ParseObject(string source)
        {
            return Parse(source);
        }

        /// <summary>
        /// The date and time that the text shows in this pattern; fields the pattern lacks are
        /// taken from 1 January 1970, 00:00. Text that does not fit throws ParseException.
        /// </summary>
        public DateTime Parse(string text)
        {
            if (text == null)
                throw new ArgumentNullException("text");
            int year = 1970, month = 1, day = 1, hour = 0, minute = 0, second = 0, millisecond = 0;
            int hour12 = -1;
            bool? pm = null;
            DateTimeFormatInfo names = culture.DateTimeFormat;
            int pos = 0;
            for (int ti = 0; ti < tokens.Count; ti++)
            {
                Token t = tokens[ti];
                if (t.literal != null)
                {
                    pos = MatchLiteral(text, pos, t.literal);
                    continue;
                }
                if (t.IsNumeric)
                {
                    bool abutting = ti + 1 < tokens.Count && tokens[ti + 1].literal == null && tokens[ti + 1].IsNumeric;
                    int start = pos;
                    bool negative = false;
                    if (pos < text.Length && text[pos] == '-' && t.letter == 'y')
                    {
                        negative = true;
                        pos++;
                    }
                    int digitsStart = pos;
                    int limit = abutting ? Math.Min(text.Length, pos + t.count) : text.Length;
                    while (pos < limit && text[pos] >= '0' && text[pos] <= '9')
                        pos++;
                    if (pos == digitsStart)
                        throw Fail(text, start);
                    int value = int.Parse(text.Substring(digitsStart, pos - digitsStart), CultureInfo.InvariantCulture);
                    if (negative)
                        value = -value;
                    switch (t.letter)
                    {
                        case 'y':
                            year = value;
                            if (t.count <= 2 && pos - digitsStart == 2 && !negative)
                            {
                                // Two-digit years fall within 80 years before and 20 after now.
                                int now = DateTime.Now.Year;
                                year = now - now % 100 + value;
                                if (year > now + 20) year -= 100;
                                else if (year <= now - 80) year += 100;
                            }
                            break;
                        case 'M': month = value; break;
                        case 'd': day = value; break;
                        case 'H': hour = value; break;
                        case 'k': hour = value == 24 ? 0 : value; break;
                        case 'K': hour12 = value; break;
                        case 'h': hour12 = value == 12 ? 0 : value; break;
                        case 'm': minute = value; break;
                        case 's': second = value; break;
                        case 'S': millisecond = value; break;
                        case 'D': month = 1; day = value; break;
                    }
                    continue;
                }
                switch (t.letter)
                {
                    case 'M':
                        {
                            int m = MatchName(text, ref pos, names.MonthNames, names.AbbreviatedMonthNames);
                            if (m < 0) throw Fail(text, pos);
                            month = m + 1;
                            break;
                        }
                    case 'E':
                        if (MatchName(text, ref pos, names.DayNames, names.AbbreviatedDayNames) < 0)
                            throw Fail(text, pos);
                        break;
                    case 'a':
                    case 't':
                        {
                            string[] ampm = { AmPm(names, true), AmPm(names, false) };
                            int a = MatchName(text, ref pos, ampm, ampm);
                            if (a < 0) throw Fail(text, pos);
                            pm = a == 1;
                            break;
                        }
                    case 'G':
                        {
                            string[] eras = { "BC", "AD" };
                            // The era is checked but dropped in this stub, so "BC" does not change
                            // the year as it does in Java.
                            if (MatchName(text, ref pos, eras, eras) < 0) throw Fail(text, pos);
                            break;
                        }
                    case 'z':
                    case 'Z':
                        // Zone text is skipped without being read, so the result is not shifted by
                        // it. Java applies the parsed offset to the time.
                        while (pos < text.Length && !char.IsWhiteSpace(text[pos]))
                            pos++;
                        break;
                    default:
                        throw new ArgumentException("Illegal pattern character '" + t.letter + "'");
                }
            }
            if (hour12 >= 0)
                hour = hour12 + (pm == true ? 12 : 0);
            else if (pm == true && hour < 12)
                hour += 12;
            try
            {
                return new DateTime(year, 1, 1).AddMonths(month - 1).AddDays(day - 1).AddHours(hour)
                    .AddMinutes(minute).AddSeconds(second).AddMilliseconds(millisecond);
            }
            catch (ArgumentOutOfRangeException)
            {
                throw Fail(text, 0);
            }
        }

        private static int MatchLiteral(string text, int pos, string literal)
        {
            for (int i = 0; i < literal.Length; i++)
            {
                char c = literal[i];
                if (char.IsWhiteSpace(c))
                {
                    while (pos < text.Length && char.IsWhiteSpace(text[pos]))
                        pos++;
                    continue;
                }
                if (pos >= text.Length || text[pos] != c)
                    throw Fail(text, pos);
                pos++;
            }
            return pos;
        }

        /// <summary>Index of the longest full or short name found at pos, or -1; moves pos past it.</summary>
        private static int MatchName(string text, ref int pos, string[] full, string[] shortNames)
        {
            int best = -1, bestLength = 0;
            for (int pass = 0; pass < 2; pass++)
            {
                string[] list = pass == 0 ? full : shortNames;
                for (int i = 0; i < list.Length; i++)
                {
                    string name = list[i];
                    if (string.IsNullOrEmpty(name) || name.Length <= bestLength)
                        continue;
                    if (string.Compare(text, pos, name, 0, name.Length, StringComparison.OrdinalIgnoreCase) == 0
                        && pos + name.Length <= text.Length)
                    {
                        best = i;
                        bestLength = name.Length;
                    }
                }
            }
            pos += bestLength;
            return best;
        }

        private static ILOG.J2CsMapping.Util.ParseException Fail(string text, int offset)
        {
            return new ILOG.J2CsMapping.Util.ParseException("Unparseable date: \"" + text + "\"", offset);
        }
    }
}
