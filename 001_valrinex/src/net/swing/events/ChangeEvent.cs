/*
 * Change event whose constructor passes null to the base instead of its argument.
 */
using System;

using net.lang;

namespace net.swing.events
{
    [Serializable()]
    public class ChangeEvent : ILOG.J2CsMapping.Util.EventObject
    {
        public ChangeEvent(object e) : base(null)
        {
        }
    }
}
