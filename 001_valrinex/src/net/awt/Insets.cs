/*
 * The space a container leaves free at each edge, in pixels.
 */
using System;

namespace net.awt
{
    [Serializable]
    public class Insets
    {
        public int top;
        public int left;
        public int bottom;
        public int right;

        public Insets() : this(0, 0, 0, 0)
        {
        }

        public Insets(int top, int left, int bottom, int right)
        {
            this.top = top;
            this.left = left;
            this.bottom = bottom;
            this.right = right;
        }
    }
}
