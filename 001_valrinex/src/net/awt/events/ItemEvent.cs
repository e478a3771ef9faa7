/*
 * Item event that keeps only the state change, SELECTED (1) or DESELECTED (2). The id and item are
 * not stored.
 */
namespace net.awt.events
{
    public class ItemEvent : AWTEvent
    {
        public const int SELECTED = 1;
        public const int DESELECTED = 2;

        private int stateChange;

        public ItemEvent(ItemSelectable source, int id, object item, int stateChange) : base(source)
        {
            this.stateChange = stateChange;
        }

        public int GetStateChange()
        {
            return stateChange;
        }
    }
}
