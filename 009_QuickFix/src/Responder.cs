/*
 * Sends raw message text, reports success as a bool, and disconnects.
 */
namespace QuickFix
{
	public interface Responder
	{
		bool send(string msg);

		void disconnect();
	}
}
