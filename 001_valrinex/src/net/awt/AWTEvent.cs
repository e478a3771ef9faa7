/*
 * Serializable root of these event classes. It only hands its source to EventObject.
 */
using System;

namespace net.awt
{
    [Serializable()]
    public class AWTEvent : ILOG.J2CsMapping.Util.EventObject
    {
        public AWTEvent(object source) : base(source)
        {
        }
    }
}
