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
	}
}
