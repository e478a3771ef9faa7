/*
 * Time helpers: milliseconds since the Unix epoch in UTC, truncated to whole milliseconds, and a
 * DateTimeOffset that pairs a DateTime with the offset the given time zone uses at that moment.
 */
using System;

namespace Foundation
{
    public static class TimeUtils
    {
        private static readonly DateTime EpochTime = new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc);

        public static long CurrentTimeMillis()
        {
            return (long) (DateTime.UtcNow - EpochTime).TotalMilliseconds;
        }

        public static DateTimeOffset DateTimeOffsetFor(DateTime dateTime, TimeZoneInfo timeZone)
        {
            if (dateTime.Kind != DateTimeKind.Unspecified)
            {
                dateTime = TimeZoneInfo.ConvertTime(dateTime, timeZone);
            }
            return new DateTimeOffset(dateTime, timeZone.GetUtcOffset(dateTime));
        }
    }
}
