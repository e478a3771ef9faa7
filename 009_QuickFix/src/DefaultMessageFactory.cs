/*
 * Gives sessions the Message object that each received message is read into.
 */
namespace QuickFix
{
    public class DefaultMessageFactory : MessageFactory
    {
        public Message create(string beginString, string msgType)
        {
            return new Message();
        }
    }
}
