/*
 * Calls the wrapped factory and turns a ConfigError into a null store with threw set true; other
 * exceptions propagate.
 */
namespace QuickFix
{
	internal class MessageStoreFactoryExceptionWrapper
	{
		private MessageStoreFactory m_pFactory;

		public MessageStoreFactoryExceptionWrapper(MessageStoreFactory pFactory)
		{
			m_pFactory = pFactory;
		}

		public MessageStore create(SessionID sid, ref bool threw, ConfigError ex)
		{
			threw = false;
			try
			{
				return m_pFactory.create(sid);
			}
			catch (ConfigError e)
			{
				threw = true;
				ex = e;
				return null;
			}
		}

		public void destroy(MessageStore ms)
		{
			// nothing to do, no mem mgmt
		}
	}
}
