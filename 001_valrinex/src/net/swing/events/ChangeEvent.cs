/*
 * Change event whose constructor passes its source argument to the base.
 */
using System;

using net.lang;

namespace net.swing.events
{
    [Serializable()]
    public class ChangeEvent : ILOG.J2CsMapping.Util.EventObject
    {
        public ChangeEvent(object e) : base(e)
        {
        }
    }
}
