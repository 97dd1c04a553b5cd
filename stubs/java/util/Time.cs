// Stand-in for the Java class library: java.util Date, Calendar, GregorianCalendar, UUID and Locale over DateTimeOffset/Guid/CultureInfo.
using System;
using System.Globalization;

namespace java.util
{
    public partial class Date : java.lang.Object, java.io.Serializable.__Interface
    {
        private readonly long millis;

        public Date() : this(java.lang.System.currentTimeMillis()) { }
        public Date(long millis) { this.millis = millis; }

        public virtual long getTime() => millis;
        public override bool equals(object o) => o is Date d && d.millis == millis;
        public override int hashCode() => (int)(millis ^ (long)((ulong)millis >> 32));

        // Java's form: "EEE MMM dd HH:mm:ss zzz yyyy" in the default time zone.
        public override string toString()
        {
            DateTimeOffset t = Calendar.ToZone(millis, TimeZoneInfo.Local);
            // The zone is printed here as UTC or GMT±hh:mm, whereas Java prints the zone's short
            // name, such as PST.
            return t.ToString("ddd MMM dd HH:mm:ss ", CultureInfo.InvariantCulture) + Calendar.ZoneName(t.Offset) + t.ToString(" yyyy", CultureInfo.InvariantCulture);
        }
    }

    // An instant and the time zone its fields are read in (the default zone unless set from an XML date).
    public abstract partial class Calendar : java.lang.Object, java.io.Serializable.__Interface
    {
        internal long millis = java.lang.System.currentTimeMillis();
        internal TimeZoneInfo zone = TimeZoneInfo.Local;

        public static Calendar getInstance() => new GregorianCalendar();

        internal static DateTimeOffset ToZone(long millis, TimeZoneInfo zone) => TimeZoneInfo.ConvertTime(DateTimeOffset.FromUnixTimeMilliseconds(millis), zone);

        internal static string ZoneName(TimeSpan offset) =>
            offset == TimeSpan.Zero ? "UTC" : "GMT" + (offset < TimeSpan.Zero ? "-" : "+") + offset.Duration().ToString("hh\\:mm");

        internal DateTimeOffset Local => ToZone(millis, zone);

        public virtual Date getTime() => new Date(millis);
        public virtual void setTime(Date date) { millis = date.getTime(); }
        public virtual long getTimeInMillis() => millis;
        public virtual void setTimeInMillis(long millis) { this.millis = millis; }

        // Lenient like Java: out-of-range values roll over into the next fields.
        internal void SetLocal(int year, int month, int day, int hour, int minute, int second, int milli)
        {
            DateTime d = new DateTime(1, 1, 1, 0, 0, 0, DateTimeKind.Unspecified).AddYears(year - 1).AddMonths(month).AddDays(day - 1)
                .AddHours(hour).AddMinutes(minute).AddSeconds(second).AddMilliseconds(milli);
            millis = new DateTimeOffset(d, zone.IsInvalidTime(d) ? zone.BaseUtcOffset : zone.GetUtcOffset(d)).ToUnixTimeMilliseconds();
        }

        public void set(int year, int month, int date) { DateTimeOffset t = Local; SetLocal(year, month, date, t.Hour, t.Minute, t.Second, t.Millisecond); }

        /// <summary>
        /// Zones count as equal here when their standard offsets match, even if their ids or rules
        /// differ, while Java compares the zones themselves.
        /// </summary>
        public override bool equals(object o) => o is Calendar c && c.millis == millis && c.zone.BaseUtcOffset == zone.BaseUtcOffset;
        public override int hashCode() => (int)(millis ^ (long)((ulong)millis >> 32)) ^ zone.BaseUtcOffset.GetHashCode();
        /// <summary>
        /// Only the time and the zone id are printed here, while Java's Calendar.toString also
        /// lists its other fields.
        /// </summary>
        public override string toString() => GetType().FullName + "[time=" + millis + ",zone=" + zone.Id + "]";
    }

    public partial class GregorianCalendar : Calendar
    {
        public GregorianCalendar() { }
    }

    public sealed partial class UUID : java.lang.Object, java.io.Serializable.__Interface
    {
        private readonly Guid guid;
        private UUID(Guid guid) { this.guid = guid; }
        public static UUID randomUUID() => new UUID(Guid.NewGuid());
        public override string toString() => guid.ToString("D");
        public override bool equals(object o) => o is UUID u && u.guid == guid;
        public override int hashCode() => guid.GetHashCode();
    }

    public sealed partial class Locale : java.lang.Object, java.io.Serializable.__Interface
    {
        public static readonly Locale ENGLISH = new Locale("en", "");
        public static readonly Locale FRENCH = new Locale("fr", "");
        private readonly string language, country;

        public Locale(string language, string country) { this.language = language.ToLowerInvariant(); this.country = country.ToUpperInvariant(); }

        public static Locale getDefault()
        {
            CultureInfo c = CultureInfo.CurrentCulture;
            if (string.IsNullOrEmpty(c.Name)) return new Locale("en", "US");
            string[] parts = c.Name.Split('-');
            return new Locale(parts[0], parts.Length > 1 ? parts[parts.Length - 1] : "");
        }

        public override string toString() => country.Length == 0 ? language : language + "_" + country;
        public override bool equals(object o) => o is Locale l && l.language == language && l.country == country;
        public override int hashCode() => toString().GetHashCode();
    }
}
