/*
 * Action event that carries a command string. The id argument is not stored.
 */
namespace net.awt.events
{
    public class ActionEvent : AWTEvent
    {
        public const int ACTION_PERFORMED = 1;

        private string command;

        public ActionEvent(object source, int id, string command) : base(source)
        {
            this.command = command;
        }

        public string GetActionCommand()
        {
            return command;
        }
    }
}
