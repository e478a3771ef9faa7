/*
 * Button group whose Add does nothing, so buttons are not linked together.
 */
using System;

namespace net.swing
{
    [Serializable()]
    public class ButtonGroup
    {
        public ButtonGroup()
        {
        }

        public void Add(AbstractButton p1)
        {
        }
    }
}
