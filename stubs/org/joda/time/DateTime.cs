// Stand-in for Joda-Time's DateTime: an instant with its offset over System.DateTimeOffset (ISO 8601 text, as the XML binder writes it).
using System;
using System.Globalization;

namespace org.joda.time
{
	public sealed class DateTime : java.lang.Object
	{
		private readonly DateTimeOffset value;

		public DateTime() : this(DateTimeOffset.Now) { }

		private DateTime(DateTimeOffset value) { this.value = value; }

		/// <summary>ISO 8601; a date or time without offset is local time.</summary>
		public static DateTime parse(string text) => new DateTime(DateTimeOffset.Parse(text, CultureInfo.InvariantCulture, DateTimeStyles.AssumeLocal));

		public DateTime plusMonths(int months) => new DateTime(value.AddMonths(months));

		public DateTime minusDays(int days) => new DateTime(value.AddDays(-days));

		public DateTime withTimeAtStartOfDay() => new DateTime(new DateTimeOffset(value.Date, value.Offset));

		/// <summary>Pattern letters as Joda's (yyyy, MM, dd, HH, mm, ss).</summary>
		public string toString(string pattern) => value.ToString(pattern, CultureInfo.InvariantCulture);

		public override string toString() => value.ToString("yyyy-MM-dd'T'HH:mm:ss.fffzzz", CultureInfo.InvariantCulture);
	}
}
