/*
 * Lists the bar intervals in bands of codes: minutes from 0 to 6, hours from 10 to 15, and
 * calendar periods from 20 to 24.
 */
namespace valrinex.prochart.control {
    
    /**
    * Enumerates all valid intervals for ProChart. Used for example when calulating the interval to collect the
    * data for.
    */
    public enum Interval {
        /// <summary>
        /// The values are codes, not lengths; for example, FiveMinutes is 3 and OneHour is 10.
        /// </summary>
        OneMinute=0,
        TwoMinutes=1,
        ThreeMinutes=2,
        FiveMinutes=3,
        TenMinutes=4,
        FifteenMinutes=5,
        ThirtyMinutes=6,
        OneHour = 10,
        TwoHours=11,
        ThreeHours = 12,
        FourHours = 13,
        EightHours = 14,
        TwelveHours = 15,
        Daily=20,
        Weekly=21,
        Monthly=22,
        Quarterly=23,
        Yearly=24
    }
}
