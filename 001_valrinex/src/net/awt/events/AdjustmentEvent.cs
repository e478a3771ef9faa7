/*
 * Adjustment event that stores its source, id, type, value and adjusting flag, but exposes only
 * the value and the adjusting flag.
 */
namespace net.awt.events
{
    public class AdjustmentEvent : AWTEvent
    {
        private Adjustable source;
        private int id;
        private int type;
        private int value;
        private bool isAdjusting;

        public AdjustmentEvent(Adjustable source, int id, int type, int value, bool isAdjusting) : base(source)
        {
            this.source = source;
            this.id = id;
            this.type = type;
            this.value = value;
            this.isAdjusting = isAdjusting;
        }

        public int GetValue()
        {
            return value;
        }

        public bool GetValueIsAdjusting()
        {
            return isAdjusting;
        }
    }
}
