/*
 * Integer width and height stored in a System.Drawing.Size, kept in netSize for the Windows Forms
 * side.
 */
using System;

namespace net.awt
{
    [Serializable]
    public class Dimension
    {
        internal System.Drawing.Size netSize;

        /// <summary>
        /// Both setters change netSize in place, which works only because netSize is a field; a
        /// property would hand back a copy of the struct.
        /// </summary>
        public int width
        {
            get { return netSize.Width; }
            set { netSize.Width = value; }
        }

        public int height
        {
            get { return netSize.Height; }
            set { netSize.Height = value; }
        }

        public Dimension() : this(0, 0)
        {
        }

        public Dimension(int width, int height)
        {
            netSize = new System.Drawing.Size(width, height);
        }

        /// <summary>
        /// Copies the values, so later changes to d do not reach the new Dimension.
        /// </summary>
        public Dimension(Dimension d) : this(d.width, d.height)
        {
        }

        public Dimension(System.Drawing.Size netSize)
        {
            this.netSize = netSize;
        }

        public double GetWidth()
        {
            return width;
        }

        public double GetHeight()
        {
            return height;
        }

        public void SetSize(int width, int height)
        {
            netSize = new System.Drawing.Size(width, height);
        }

        public override bool Equals(object obj)
        {
            Dimension other = obj as Dimension;
            // Size's == compares both width and height.
            return other != null && other.netSize == netSize;
        }

        public override int GetHashCode()
        {
            // Equal sizes give equal hash codes, matching Equals; a Dimension changed while used
            // as a key may not be found again.
            return netSize.GetHashCode();
        }
    }
}
