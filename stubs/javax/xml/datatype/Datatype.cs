// Stand-in for the Java class library: javax.xml.datatype XML dates (xs:dateTime lexical form) over java.util.GregorianCalendar.
using System;
using System.Globalization;
using System.Text.RegularExpressions;

namespace javax.xml.datatype
{
    public partial class DatatypeConfigurationException : java.lang.Exception
    {
        public DatatypeConfigurationException(string message) : base(message) { }
    }

    public partial class DatatypeFactory : java.lang.Object
    {
        protected DatatypeFactory() { }

        public static DatatypeFactory newInstance() => new DatatypeFactory();

        public virtual XMLGregorianCalendar newXMLGregorianCalendar(java.util.GregorianCalendar cal)
        {
            DateTimeOffset t = cal.Local;
            return new XMLGregorianCalendar(t.Year, t.Month, t.Day, t.Hour, t.Minute, t.Second, t.Millisecond, (int)t.Offset.TotalMinutes);
        }

        // Reads the xs:dateTime / xs:date / xs:time lexical forms.
        public virtual XMLGregorianCalendar newXMLGregorianCalendar(string lexicalRepresentation)
        {
            Match m = Regex.Match(lexicalRepresentation?.Trim() ?? "",
                @"^(?:(-?\d{4,})-(\d{2})-(\d{2}))?(?:T?(\d{2}):(\d{2}):(\d{2})(\.\d+)?)?(Z|[+-]\d{2}:\d{2})?$");
            // Only the date, time and dateTime forms are read here, and field ranges such as a
            // month of 13 are not checked. Java's factory also reads the gYear, gYearMonth,
            // gMonthDay, gMonth and gDay forms, and it throws IllegalArgumentException for
            // out-of-range fields.
            if (!m.Success || (!m.Groups[1].Success && !m.Groups[4].Success)) throw new java.lang.IllegalArgumentException(lexicalRepresentation);
            int U = XMLGregorianCalendar.FIELD_UNDEFINED;
            int I(int g) => m.Groups[g].Success ? int.Parse(m.Groups[g].Value, CultureInfo.InvariantCulture) : U;
            int ms = m.Groups[7].Success ? (int)Math.Round(decimal.Parse("0" + m.Groups[7].Value, CultureInfo.InvariantCulture) * 1000) : U;
            int tz = U;
            if (m.Groups[8].Success)
            {
                string z = m.Groups[8].Value;
                tz = z == "Z" ? 0 : (z[0] == '-' ? -1 : 1) * (int.Parse(z.Substring(1, 2)) * 60 + int.Parse(z.Substring(4, 2)));
            }
            return new XMLGregorianCalendar(I(1), I(2), I(3), I(4), I(5), I(6), ms, tz);
        }
    }

    public partial class XMLGregorianCalendar : java.lang.Object
    {
        public const int FIELD_UNDEFINED = int.MinValue;
        private readonly int year, month, day, hour, minute, second, millisecond, timezone;

        internal XMLGregorianCalendar(int year, int month, int day, int hour, int minute, int second, int millisecond, int timezone)
        {
            this.year = year; this.month = month; this.day = day; this.hour = hour; this.minute = minute;
            this.second = second; this.millisecond = millisecond; this.timezone = timezone;
        }

        private static int Or(int v, int d) => v == FIELD_UNDEFINED ? d : v;

        // Missing fields are taken from 1970-01-01T00:00:00.000 and a missing zone is the default zone, as Java does.
        public virtual java.util.GregorianCalendar toGregorianCalendar()
        {
            var cal = new java.util.GregorianCalendar();
            if (timezone != FIELD_UNDEFINED)
            {
                TimeSpan off = TimeSpan.FromMinutes(timezone);
                string id = "GMT" + (timezone < 0 ? "-" : "+") + off.Duration().ToString("hh\\:mm");
                cal.zone = TimeZoneInfo.CreateCustomTimeZone(id, off, id, id);
            }
            cal.SetLocal(Or(year, 1970), Or(month, 1) - 1, Or(day, 1), Or(hour, 0), Or(minute, 0), Or(second, 0), Or(millisecond, 0));
            return cal;
        }

        public virtual string toXMLFormat()
        {
            string s = "";
            if (year != FIELD_UNDEFINED) s += (year < 0 ? "-" : "") + Math.Abs(year).ToString("0000") + "-" + month.ToString("00") + "-" + day.ToString("00");
            if (hour != FIELD_UNDEFINED)
            {
                if (s.Length > 0) s += "T";
                s += hour.ToString("00") + ":" + minute.ToString("00") + ":" + second.ToString("00");
                if (millisecond != FIELD_UNDEFINED) s += "." + millisecond.ToString("000");
            }
            if (timezone != FIELD_UNDEFINED)
                s += timezone == 0 ? "Z" : (timezone < 0 ? "-" : "+") + (Math.Abs(timezone) / 60).ToString("00") + ":" + (Math.Abs(timezone) % 60).ToString("00");
            return s;
        }

        public override string toString() => toXMLFormat();
        /// <summary>
        /// Equality here compares the printed text, so 12:00:00Z and 13:00:00+01:00 differ. Java's
        /// equals compares the instants, and for those two it gives true.
        /// </summary>
        public override bool equals(object o) => o is XMLGregorianCalendar x && x.toXMLFormat() == toXMLFormat();
        public override int hashCode() => toXMLFormat().GetHashCode();
    }
}
