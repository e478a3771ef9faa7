/*
 * Text conversions of field values: integers, and UTC timestamps in the wire form
 * yyyyMMdd-HH:mm:ss with optional milliseconds. A value that does not fit throws
 * FieldConvertError.
 */
using System;
using System.Globalization;

namespace QuickFix
{
    public class IntConvertor
    {
        public static string convert(int value)
        {
            return value.ToString(CultureInfo.InvariantCulture);
        }

        public static int convert(string value)
        {
            int result;
            if (!int.TryParse(value, NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture, out result))
                throw new FieldConvertError(value);
            return result;
        }
    }

    public class UtcTimeStampConvertor
    {
        static readonly string[] s_formats = { "yyyyMMdd-HH:mm:ss.fff", "yyyyMMdd-HH:mm:ss", "yyyyMMdd" };

        public static string convert(DateTime value, bool showMilliseconds)
        {
            return value.ToString(showMilliseconds ? s_formats[0] : s_formats[1], CultureInfo.InvariantCulture);
        }

        public static string convert(UtcTimeStamp value, bool showMilliseconds)
        {
            return convert(value.getValue(), showMilliseconds);
        }

        /// <summary>
        /// Reads a timestamp, or a bare date (as LocalMktDate fields carry) as its midnight.
        /// </summary>
        public static DateTime convertDateTime(string value)
        {
            DateTime result;
            if (!DateTime.TryParseExact(value, s_formats, CultureInfo.InvariantCulture, DateTimeStyles.None, out result))
                throw new FieldConvertError(value);
            return result;
        }

        public static UtcTimeStamp convert(string value, bool calculateDays)
        {
            return new UtcTimeStamp(convertDateTime(value));
        }
    }
}
