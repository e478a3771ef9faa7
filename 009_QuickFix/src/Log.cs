/*
 * Sink for incoming, outgoing and event text, with a clear operation.
 */
namespace QuickFix
{
	public interface Log
	{
		void clear();

		void onIncoming(string val);
		void onOutgoing(string val);
		void onEvent(string val);
	}

}
