/*
 * A field is a tag and the value's text as it goes on the wire. The typed bases convert that
 * text to and from string, int, double, char, bool ("Y"/"N") and UTC timestamp values; the
 * named field classes derive from them with their tag fixed.
 */
using System;
using System.Globalization;

namespace QuickFix
{
    public class FieldBase
    {
        private int m_field;
        private string m_string;

        public FieldBase(int field, string value)
        {
            m_field = field;
            m_string = value;
        }

        public int getField()
        {
            return m_field;
        }

        public string getString()
        {
            return m_string;
        }

        public void setString(string value)
        {
            m_string = value;
        }

        /// <summary>
        /// The field as it stands in a message: tag=value and SOH.
        /// </summary>
        public string toStringField()
        {
            return m_field.ToString(CultureInfo.InvariantCulture) + "=" + m_string + "\x01";
        }
    }

    public class StringField : FieldBase
    {
        public StringField(int field) : base(field, "") { }
        public StringField(int field, string value) : base(field, value) { }

        public string getValue() { return getString(); }
        public void setValue(string value) { setString(value); }
    }

    public class IntField : FieldBase
    {
        public IntField(int field) : base(field, "") { }
        public IntField(int field, int value) : base(field, IntConvertor.convert(value)) { }

        public int getValue() { return IntConvertor.convert(getString()); }
        public void setValue(int value) { setString(IntConvertor.convert(value)); }
    }

    /// <summary>
    /// The checksum goes out as three digits, 7 as "007".
    /// </summary>
    public class CheckSumField : IntField
    {
        public CheckSumField(int field) : base(field) { }
        public CheckSumField(int field, int value) : base(field) { setString(value.ToString("000", CultureInfo.InvariantCulture)); }
    }

    public class DoubleField : FieldBase
    {
        public DoubleField(int field) : base(field, "") { }
        public DoubleField(int field, double value) : base(field, convert(value)) { }

        public double getValue() { return convert(getString()); }
        public void setValue(double value) { setString(convert(value)); }

        /// <summary>
        /// Plain decimal notation, never an exponent: 1000000 and 1.2345 stay as written.
        /// </summary>
        public static string convert(double value)
        {
            return value.ToString("0.###############", CultureInfo.InvariantCulture);
        }

        public static double convert(string value)
        {
            double result;
            if (!double.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, out result))
                throw new FieldConvertError(value);
            return result;
        }
    }

    public class CharField : FieldBase
    {
        public CharField(int field) : base(field, "") { }
        public CharField(int field, char value) : base(field, value.ToString()) { }

        public char getValue()
        {
            if (getString().Length != 1)
                throw new FieldConvertError(getString());
            return getString()[0];
        }

        public void setValue(char value) { setString(value.ToString()); }
    }

    public class BooleanField : FieldBase
    {
        public BooleanField(int field) : base(field, "") { }
        public BooleanField(int field, bool value) : base(field, value ? "Y" : "N") { }

        public bool getValue()
        {
            if (getString() == "Y") return true;
            if (getString() == "N") return false;
            throw new FieldConvertError(getString());
        }

        public void setValue(bool value) { setString(value ? "Y" : "N"); }
    }

    /// <summary>
    /// Written as yyyyMMdd-HH:mm:ss, with milliseconds unless asked otherwise. The time is written
    /// as given: a local time is not converted to UTC.
    /// </summary>
    public class UtcTimeStampField : FieldBase
    {
        public UtcTimeStampField(int field) : base(field, "") { }
        public UtcTimeStampField(int field, DateTime value) : this(field, value, true) { }
        public UtcTimeStampField(int field, DateTime value, bool showMilliseconds)
            : base(field, UtcTimeStampConvertor.convert(value, showMilliseconds)) { }

        public DateTime getValue() { return UtcTimeStampConvertor.convertDateTime(getString()); }
        public void setValue(DateTime value) { setString(UtcTimeStampConvertor.convert(value, true)); }
    }
}
