/*
 * Media tracker whose methods are all empty, so WaitForAll returns at once.
 */
using System;

namespace net.awt
{
    [Serializable()]
    public class MediaTracker
    {
        public MediaTracker(net.awt.AWTComponent p1)
        {
        }

        public void WaitForAll()
        {
        }

        public void AddImage(net.awt.Image p1, int p2)
        {
        }
    }
}
