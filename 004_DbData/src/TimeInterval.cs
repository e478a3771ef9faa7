namespace DbData
{
    /// <summary>
    /// Units stored in DB_ChartIntervals.timetype; the values are those of the program's
    /// TimeIncrement (MinuteIncrement, HourIncrement, DayIncrement).
    /// </summary>
    public enum TimeInterval
    {
        Minute = 1,
        Hour = 2,
        Day = 8
    }
}
