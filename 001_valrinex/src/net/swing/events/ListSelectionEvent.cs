/*
 * Selection event that carries only its source. GetValueIsAdjusting always returns false, so every
 * event looks like a finished change.
 */
using System;

namespace net.swing.events
{
    [Serializable()]
    public class ListSelectionEvent : ILOG.J2CsMapping.Util.EventObject
    {
        public ListSelectionEvent(object source) : base(source)
        {
        }

        public bool GetValueIsAdjusting()
        {
            return false;
        }
    }
}
