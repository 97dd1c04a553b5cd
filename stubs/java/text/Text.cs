// Stand-in for the Java class library: java.text date formatting with Java pattern letters, rendered from DateTimeOffset.
using System;
using System.Globalization;
using System.Text;

namespace java.text
{
    public abstract partial class DateFormat : java.lang.Object
    {
        public abstract string format(java.util.Date date);
    }

    public partial class SimpleDateFormat : DateFormat
    {
        private readonly string pattern;

        public SimpleDateFormat(string pattern) { this.pattern = pattern ?? throw new java.lang.NullPointerException(); Format(DateTimeOffset.UtcNow); }

        public override string format(java.util.Date date) => Format(java.util.Calendar.ToZone(date.getTime(), TimeZoneInfo.Local));

        private string Format(DateTimeOffset t)
        {
            var sb = new StringBuilder();
            for (int i = 0; i < pattern.Length;)
            {
                char c = pattern[i];
                if (c == '\'')
                {
                    int j = pattern.IndexOf('\'', i + 1);
                    if (j < 0) throw new java.lang.IllegalArgumentException("Unterminated quote");
                    sb.Append(j == i + 1 ? "'" : pattern.Substring(i + 1, j - i - 1));
                    i = j + 1;
                    continue;
                }
                if (!(c >= 'a' && c <= 'z' || c >= 'A' && c <= 'Z')) { sb.Append(c); i++; continue; }
                int n = 1;
                while (i + n < pattern.Length && pattern[i + n] == c) n++;
                i += n;
                sb.Append(Field(c, n, t));
            }
            return sb.ToString();
        }

        private static string Num(long v, int n) => v.ToString(CultureInfo.InvariantCulture).PadLeft(n, '0');

        private static string Field(char c, int n, DateTimeOffset t)
        {
            CultureInfo inv = CultureInfo.InvariantCulture;
            switch (c)
            {
                case 'G': return "AD";
                // Here 'Y' is formatted as the calendar year. Java's 'Y' is the week year, which
                // differs for days near New Year.
                case 'y': case 'Y': return n == 2 ? Num(t.Year % 100, 2) : Num(t.Year, n);
                // Month names come from the invariant culture here, not from the default locale
                // Java would use.
                case 'M': return n >= 4 ? t.ToString("MMMM", inv) : n == 3 ? t.ToString("MMM", inv) : Num(t.Month, n);
                case 'd': return Num(t.Day, n);
                case 'D': return Num(t.DayOfYear, n);
                case 'E': return n >= 4 ? t.ToString("dddd", inv) : t.ToString("ddd", inv);
                case 'u': return Num(t.DayOfWeek == DayOfWeek.Sunday ? 7 : (int)t.DayOfWeek, n);
                case 'a': return t.Hour < 12 ? "AM" : "PM";
                case 'H': return Num(t.Hour, n);
                case 'k': return Num(t.Hour == 0 ? 24 : t.Hour, n);
                case 'K': return Num(t.Hour % 12, n);
                case 'h': return Num(t.Hour % 12 == 0 ? 12 : t.Hour % 12, n);
                case 'm': return Num(t.Minute, n);
                case 's': return Num(t.Second, n);
                case 'S': return Num(t.Millisecond, n);
                case 'z': return java.util.Calendar.ZoneName(t.Offset);
                case 'Z': return (t.Offset < TimeSpan.Zero ? "-" : "+") + t.Offset.Duration().ToString("hhmm", inv);
                case 'X':
                    if (t.Offset == TimeSpan.Zero) return "Z";
                    return (t.Offset < TimeSpan.Zero ? "-" : "+") + t.Offset.Duration().ToString(n == 1 ? "hh" : n == 2 ? "hhmm" : "hh\\:mm", inv);
                // Letters that Java accepts but this stub lacks, such as 'w', 'W', 'F' and 'L',
                // land here and throw.
                default: throw new java.lang.IllegalArgumentException("Illegal pattern character '" + c + "'");
            }
        }
    }
}
