/*
 * Integer point stored in a System.Drawing.Point. The x and y properties read and write that
 * struct's fields, as Rectangle does for its own.
 */
using System;

namespace net.awt
{
    [Serializable]
    public class Point
    {
        internal System.Drawing.Point netPoint;

        /// <summary>
        /// As in Dimension, the setters assign into netPoint in place, which only works because it
        /// is a field and not a property.
        /// </summary>
        public int x
        {
            get { return netPoint.X; }
            set { netPoint.X = value; }
        }

        public int y
        {
            get { return netPoint.Y; }
            set { netPoint.Y = value; }
        }

        public Point() : this(0, 0)
        {
        }

        public Point(int x, int y)
        {
            netPoint = new System.Drawing.Point(x, y);
        }

        /// <summary>
        /// Copies the coordinates, so moving p later leaves this point alone.
        /// </summary>
        public Point(Point p) : this(p.x, p.y)
        {
        }

        public Point(System.Drawing.Point netPoint)
        {
            this.netPoint = netPoint;
        }

        public double GetX()
        {
            return x;
        }

        public double GetY()
        {
            return y;
        }

        public void SetLocation(int x, int y)
        {
            netPoint = new System.Drawing.Point(x, y);
        }

        public void Translate(int dx, int dy)
        {
            // Offset shifts the stored struct itself: (2, 3) translated by (5, -1) becomes (7, 2).
            netPoint.Offset(dx, dy);
        }

        public override bool Equals(object obj)
        {
            Point other = obj as Point;
            // Equal when both x and y match; an object of another type is never equal.
            return other != null && other.netPoint == netPoint;
        }

        public override int GetHashCode()
        {
            // Consistent with Equals, as both are built on the System.Drawing.Point value.
            return netPoint.GetHashCode();
        }

        public override string ToString()
        {
            return "net.awt.Point[x=" + x + ",y=" + y + "]";
        }
    }
}
