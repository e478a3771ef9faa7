/*
 * Holds the integer codes a chart passes when it asks for data, as compile-time constants compared
 * by value. Day ranges use their day count, so FIVE_DAYS is 5, while longer periods start at 100.
 */
namespace valrinex.prochart
{
	public class IDataProducer_Constants
	{
		public const int ONE_DAY = 1;
		public const int TWO_DAYS = 2;
		public const int THREE_DAYS = 3;
		public const int FOUR_DAYS = 4;
		public const int FIVE_DAYS = 5;
		public const int SIX_DAYS = 6;
		public const int SEVEN_DAYS = 7;
		public const int EIGHT_DAYS = 8;
		public const int NINE_DAYS = 9;
		public const int TEN_DAYS = 10;
		public const int FIFTEEN_DAYS = 15;
		public const int TWENTY_DAYS = 20;
		public const int THIRTY_DAYS = 30;
		public const int SIXTY_DAYS = 60;
		// Days
		public const int YTD = 100;
		/// <summary>
		/// Month and year codes are consecutive ordinals rather than lengths: THREE_MONTHS is 102
		/// and TEN_YEARS is 110.
		/// </summary>
		public const int ONE_MONTH = 101;
		public const int THREE_MONTHS = 102;
		public const int SIX_MONTHS = 103;
		public const int NINE_MONTHS = 104;
		public const int ONE_YEAR = 105;
		public const int TWO_YEARS = 106;
		public const int THREE_YEARS = 107;
		public const int FOUR_YEARS = 108;
		public const int FIVE_YEARS = 109;
		public const int TEN_YEARS = 110;
		public const int TWENTY_YEARS = 111;
		public const int THIRTY_YEARS = 112;
		// Years
		public const int ALL = 113;
		public const int CUSTOM = 200;
		/// <summary>
		/// Functions defined for getData method
		///Values for the function parameter.
		/// </summary>
		public const int BID = 0;
		public IDataProducer_Constants()
		{
		}
		/// <summary>
		/// Price codes 0 to 3 reuse day range values, so 2 means MID or TWO_DAYS depending on the
		/// parameter.
		/// </summary>
		public const int ASK = 1;
		public const int MID = 2;
		public const int TRADE = 3;
	}
}
