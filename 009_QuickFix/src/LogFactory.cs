/*
 * Creates a global log or one per session, and destroys logs.
 */
namespace QuickFix
{
	public interface LogFactory
	{
		Log create(bool createGlobal);
		Log create(SessionID sid);
		void destroy(Log lg);
	}
}
