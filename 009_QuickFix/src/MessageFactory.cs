/*
 * Builds a Message from a begin string and a message type.
 */
namespace QuickFix
{
	public interface MessageFactory
	{
		Message create(string beginString, string msgType);
	}
}
