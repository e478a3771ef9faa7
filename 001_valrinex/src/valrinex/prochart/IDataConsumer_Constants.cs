/*
 * Integer codes for chart intervals and data status. The interval groups are spaced apart: minutes
 * 0 to 6, hours 10 to 15, daily and longer 20 to 24, and -1 for ticks.
 */
namespace valrinex.prochart
{
	public class IDataConsumer_Constants
	{
		public const int TICK = (- 1);
		public const int ONE_MINUTE = 0;
		public const int TWO_MINUTES = 1;
		public const int THREE_MINUTES = 2;
		public const int FIVE_MINUTES = 3;
		public const int TEN_MINUTES = 4;
		public const int FIFTEEN_MINUTES = 5;
		public const int THIRTY_MINUTES = 6;
		public const int ONE_HOUR = 10;
		public const int TWO_HOURS = 11;
		public const int THREE_HOURS = 12;
		public const int FOUR_HOURS = 13;
		public const int EIGHT_HOURS = 14;
		public const int TWELVE_HOURS = 15;
		public const int DAILY = 20;
		public const int WEEKLY = 21;
		public const int MONTHLY = 22;
		public const int QUARTERLY = 23;
		public const int YEARLY = 24;
		//errors
		public const int OK = 0;
		/// <summary>
		/// Status codes reuse interval numbers, so OK equals ONE_MINUTE and the meaning depends on
		/// where the value is used.
		/// </summary>
		public const int DELAYED = 1;
		public const int BAD = 3;
	}
}
