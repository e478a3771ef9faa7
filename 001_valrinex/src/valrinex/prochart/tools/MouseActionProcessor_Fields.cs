/*
 * The mouse action result codes of MouseActionProcessor_Constants under the names some tools use:
 * PROCESS and PROCESSING for consumed, DONE and USED for complete, IGNORE for ignored.
 */
namespace valrinex.prochart.tools
{
	public class MouseActionProcessor_Fields
	{
		public const int PROCESS = MouseActionProcessor_Constants.ACTION_CONSUMED;
		public const int PROCESSING = MouseActionProcessor_Constants.ACTION_CONSUMED;
		public const int DONE = MouseActionProcessor_Constants.ACTION_COMPLETE;
		public const int USED = MouseActionProcessor_Constants.ACTION_COMPLETE;
		public const int IGNORE = MouseActionProcessor_Constants.ACTION_IGNORED;
	}
}
