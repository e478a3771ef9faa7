/*
 * Stand-in for the ILOG.J2CsMapping run-time of the Java-to-C# translator (not available from any
 * registry), written from its callers: java.text.NumberFormat / DecimalFormat. Numbers are
 * formatted with the culture's separators, grouping, and between the minimum and maximum count of
 * fraction digits (half-even rounding); percent instances multiply by 100 and add '%'. Parse
 * reads the longest number at the start of the text and returns a long when it is whole, else a
 * double, as Java does.
 */
using System;
using System.Globalization;
using System.Text;

namespace ILOG.J2CsMapping.Text
{
    /// <summary>Base interface of the translated formatters.</summary>
    public interface IlFormat
    {
        String Format(Object obj);
        Object ParseObject(String source);
    }

    public class DummyFormat : IlFormat
    {
        private NumberFormatInfo symbols;
        private int minimumFractionDigits;
        private int maximumFractionDigits = 3;
        private int minimumIntegerDigits = 1;
        private bool grouping = true;
        private bool percent;
        private bool integerOnly;

        /// <summary>A DecimalFormat with the given pattern in the current culture.</summary>
        public DummyFormat(string pattern) : this(CultureInfo.CurrentCulture)
        {
            ApplyPattern(pattern);
        }

        protected DummyFormat(CultureInfo culture)
        {
            symbols = culture.NumberFormat;
        }

        public static DummyFormat GetInstance()
        {
            return GetInstance(CultureInfo.CurrentCulture);
        }

        public static DummyFormat GetInstance(CultureInfo culture)
        {
            return new DummyFormat(culture);
        }

        public static DummyFormat GetNumberInstance()
        {
            return GetInstance(CultureInfo.CurrentCulture);
        }

        public static DummyFormat GetNumberInstance(CultureInfo culture)
        {
            return GetInstance(culture);
        }

        public static DummyFormat GetIntegerInstance()
        {
            return GetIntegerInstance(CultureInfo.CurrentCulture);
        }

        /// <summary>Formats without fraction digits and parses only the integer part.</summary>
        public static DummyFormat GetIntegerInstance(CultureInfo culture)
        {
            DummyFormat f = new DummyFormat(culture);
            f.maximumFractionDigits = 0;
            f.integerOnly = true;
            return f;
        }

        public static DummyFormat GetPercentInstance()
        {
            return GetPercentInstance(CultureInfo.CurrentCulture);
        }

        public static DummyFormat GetPercentInstance(CultureInfo culture)
        {
            DummyFormat f = new DummyFormat(culture);
            f.maximumFractionDigits = 0;
            f.percent = true;
            return f;
        }

        public int GetMaximumFractionDigits()
        {
            return maximumFractionDigits;
        }

        /// <summary>Also lowers the minimum when it is above the new maximum.</summary>
        public void SetMaximumFractionDigits(int digits)
        {
            maximumFractionDigits = Math.Max(0, digits);
            if (minimumFractionDigits > maximumFractionDigits)
                minimumFractionDigits = maximumFractionDigits;
        }

        /// <summary>Also raises the maximum when it is below the new minimum.</summary>
        public void SetMinimumFractionDigits(int digits)
        {
            minimumFractionDigits = Math.Max(0, digits);
            if (maximumFractionDigits < minimumFractionDigits)
                maximumFractionDigits = minimumFractionDigits;
        }

        public void SetDecimalFormatSymbols(NumberFormatInfo symbols)
        {
            this.symbols = symbols;
        }

        /// <summary>
        /// Reads a DecimalFormat pattern such as "#,##0.00" or "###.##": a ',' turns grouping on,
        /// the '0's before the point give the minimum integer digits, the '0's and '#'s after it
        /// the minimum and maximum fraction digits, and a '%' makes it a percent format.
        /// </summary>
        public void ApplyPattern(string pattern)
        {
            string p = pattern;
            int semicolon = p.IndexOf(';');
            if (semicolon >= 0)
                p = p.Substring(0, semicolon);
            percent = p.IndexOf('%') >= 0;
            int point = p.IndexOf('.');
            string integerPart = point >= 0 ? p.Substring(0, point) : p;
            string fractionPart = point >= 0 ? p.Substring(point + 1) : "";
            grouping = integerPart.IndexOf(',') >= 0;
            minimumIntegerDigits = 0;
            foreach (char c in integerPart)
                if (c == '0')
                    minimumIntegerDigits++;
            minimumFractionDigits = 0;
            maximumFractionDigits = 0;
            foreach (char c in fractionPart)
            {
                if (c == '0')
                {
                    minimumFractionDigits++;
                    maximumFractionDigits++;
                }
                else if (c == '#')
                    maximumFractionDigits++;
            }
        }

        public string Format(double value)
        {
            if (double.IsNaN(value))
                return symbols.NaNSymbol;
            if (double.IsInfinity(value))
                return value > 0 ? "\u221e" : "-\u221e";
            if (percent)
                value *= 100;
            decimal d;
            try
            {
                d = (decimal)value;
                d = Math.Round(d, Math.Min(maximumFractionDigits, 28), MidpointRounding.ToEven);
            }
            catch (OverflowException)
            {
                return value.ToString("R", symbols);
            }
            StringBuilder pattern = new StringBuilder();
            pattern.Append(grouping ? "#,##" : "#");
            pattern.Append('0', Math.Max(1, minimumIntegerDigits) - 1);
            pattern.Append(minimumIntegerDigits > 0 ? "0" : "#");
            if (maximumFractionDigits > 0)
            {
                pattern.Append('.');
                pattern.Append('0', minimumFractionDigits);
                pattern.Append('#', maximumFractionDigits - minimumFractionDigits);
            }
            string s = d.ToString(pattern.ToString(), symbols);
            if (s.Length == 0 || s == "-")
                s = "0";
            if (percent)
                s += symbols.PercentSymbol;
            return s;
        }

        public string Format(long value)
        {
            return Format((double)value);
        }

        /// <summary>Formats any boxed number; null or non-numbers throw ArgumentException as in Java.</summary>
        public string Format(object value)
        {
            if (value is IConvertible && !(value is string) && !(value is DateTime) && !(value is bool) && !(value is char))
                return Format(Convert.ToDouble(value, CultureInfo.InvariantCulture));
            throw new ArgumentException("Cannot format given Object as a Number");
        }

        public object ParseObject(string source)
        {
            return Parse(source);
        }

        /// <summary>
        /// The number at the start of the text, as a long when whole and within range, else a
        /// double. Text that does not start with a number throws ParseException.
        /// </summary>
        public object Parse(string text)
        {
            if (text == null)
                throw new ArgumentNullException("text");
            string decimalSeparator = symbols.NumberDecimalSeparator;
            string groupSeparator = symbols.NumberGroupSeparator;
            StringBuilder digits = new StringBuilder();
            int i = 0;
            bool negative = false;
            if (text.StartsWith(symbols.NegativeSign))
            {
                negative = true;
                i += symbols.NegativeSign.Length;
            }
            bool anyDigit = false;
            bool seenPoint = false;
            while (i < text.Length)
            {
                char c = text[i];
                if (c >= '0' && c <= '9')
                {
                    digits.Append(c);
                    anyDigit = true;
                    i++;
                }
                else if (!seenPoint && !integerOnly && string.CompareOrdinal(text, i, decimalSeparator, 0, decimalSeparator.Length) == 0)
                {
                    seenPoint = true;
                    digits.Append('.');
                    i += decimalSeparator.Length;
                }
                else if (!seenPoint && grouping && anyDigit && groupSeparator.Length > 0
                         && string.CompareOrdinal(text, i, groupSeparator, 0, groupSeparator.Length) == 0)
                {
                    i += groupSeparator.Length;
                }
                else if (anyDigit && (c == 'E') && i + 1 < text.Length)
                {
                    int j = i + 1;
                    string exponent = "";
                    if (text[j] == '-' || text[j] == '+')
                        exponent += text[j++];
                    int start = j;
                    while (j < text.Length && char.IsDigit(text[j]))
                        j++;
                    if (j == start)
                        break;
                    digits.Append('E').Append(exponent).Append(text, start, j - start);
                    i = j;
                    break;
                }
                else
                    break;
            }
            if (!anyDigit)
                throw new ILOG.J2CsMapping.Util.ParseException("Unparseable number: \"" + text + "\"", 0);
            double value = double.Parse(digits.ToString(), NumberStyles.Float, CultureInfo.InvariantCulture);
            if (negative)
                value = -value;
            if (percent && i < text.Length && text.Substring(i).StartsWith(symbols.PercentSymbol))
                value /= 100;
            if (value == Math.Floor(value) && Math.Abs(value) < 9.2e18 && !(value == 0 && negative))
                return (long)value;
            return value;
        }
    }
}
