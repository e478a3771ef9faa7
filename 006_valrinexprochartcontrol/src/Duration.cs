/*
 * Lists the data durations. Values 1 through 60 equal their day counts, calendar spans are
 * numbered from 100 up, and Custom is 200.
 */
namespace valrinex.prochart.control {
    /**
    * Enumerates duration. Used for calulating the number of days to collect the data for.
    */
    public enum Duration {
        Undefined=0,
        OneDay=1,
        TwoDays=2,
        ThreeDays=3,
        FourDays=4,
        FiveDays=5,
        SixDays=6,
        SevenDays=7,
        EightDays=8,
        NineDays=9,
        TenDays=10,
        FifteenDays=15,
        TwentyDays=20,
        ThirtyDays=30,
        SixtyDays=60,
        /// <summary>
        /// Codes from 100 on identify spans rather than count days; for example, OneMonth is 101,
        /// not 30.
        /// </summary>
        YTD=100,
        OneMonth=101,      
        ThreeMonths=102,
        SixMonths=103,
        NineMonths=104,
        OneYear=105,
        TwoYears=106,
        ThreeYears=107,            
        FourYears=108,
        FiveYears=109,
        TenYears=110,
        TwentyYears=111,
        ThirtyYears=112,
        All=113,
        Custom=200
    }
}
