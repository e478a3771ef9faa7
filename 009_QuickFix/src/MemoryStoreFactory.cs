/*
 * Gives each session a new, empty MemoryStore, so sessions never share messages or counters.
 */
namespace QuickFix
{
	public class MemoryStoreFactory : MessageStoreFactory
	{
		public MessageStore create(SessionID sid)
		{
			return new MemoryStore();
		}

		public void destroy(MessageStore msgStore)
		{
		}
	}
}
