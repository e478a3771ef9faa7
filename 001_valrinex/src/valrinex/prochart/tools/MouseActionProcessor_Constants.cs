/*
 * Result codes for mouse action handling: consumed, complete or ignored.
 */
namespace valrinex.prochart.tools
{
	public class MouseActionProcessor_Constants
	{
		public const int ACTION_CONSUMED = 0;
		public const int ACTION_COMPLETE = 1;
		public const int ACTION_IGNORED = 2;
		public const int PROCESSED_CONSUME = ACTION_CONSUMED;
		public const int NOT_DONE_CONSUMED = ACTION_CONSUMED;
		public const int PROCESSED_TOOLDONE = ACTION_COMPLETE;
		public const int UNPROCESSED = ACTION_IGNORED;
	}
}
