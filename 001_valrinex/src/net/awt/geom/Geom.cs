/*
 * Java 2D geometry that Graphics2D draws: lines, arcs and the path base of GeneralPath, with
 * Rectangle2D as the base of the integer Rectangle.
 */
using System;

namespace net.awt.geom
{
    [Serializable]
    public abstract class Rectangle2D
    {
    }

    public abstract class Path2D
    {
        public class Float : Path2D, net.awt.Shape
        {
        }
    }

    public abstract class Line2D
    {
        public class Float : Line2D, net.awt.Shape
        {
            public float x1, y1, x2, y2;

            public Float(float x1, float y1, float x2, float y2)
            {
                this.x1 = x1;
                this.y1 = y1;
                this.x2 = x2;
                this.y2 = y2;
            }
        }
    }

    public abstract class Arc2D
    {
        public const int OPEN = 0;
        public const int CHORD = 1;
        public const int PIE = 2;

        public class Double : Arc2D, net.awt.Shape
        {
            public double x, y, width, height, start, extent;
            public int type;

            /// <summary>Angles in degrees, counter-clockwise from three o'clock, as in Java.</summary>
            public Double(double x, double y, double w, double h, double start, double extent, int type)
            {
                this.x = x;
                this.y = y;
                this.width = w;
                this.height = h;
                this.start = start;
                this.extent = extent;
                this.type = type;
            }
        }
    }
}
