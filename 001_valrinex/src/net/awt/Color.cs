/*
 * Java-style color over a System.Drawing.Color, kept in netColor for the Windows Forms side.
 * Colors built from an int take its low 24 bits as RGB and are opaque. Two colors are equal when
 * their ARGB values are.
 */
using System;

namespace net.awt
{
    [Serializable]
    public class Color
    {
        /// <summary>
        /// Each upper-case name holds the very same instance as its lower-case twin, so the two
        /// spellings are equal even by reference; pink, orange, yellow, magenta and cyan have only
        /// the lower-case name.
        /// </summary>
        public static readonly Color white = new Color(255, 255, 255);
        public static readonly Color WHITE = white;
        public static readonly Color lightGray = new Color(192, 192, 192);
        public static readonly Color LIGHT_GRAY = lightGray;
        public static readonly Color gray = new Color(128, 128, 128);
        public static readonly Color GRAY = gray;
        public static readonly Color darkGray = new Color(64, 64, 64);
        public static readonly Color DARK_GRAY = darkGray;
        public static readonly Color black = new Color(0, 0, 0);
        public static readonly Color BLACK = black;
        public static readonly Color red = new Color(255, 0, 0);
        public static readonly Color RED = red;
        public static readonly Color pink = new Color(255, 175, 175);
        public static readonly Color orange = new Color(255, 200, 0);
        public static readonly Color yellow = new Color(255, 255, 0);
        public static readonly Color green = new Color(0, 255, 0);
        public static readonly Color GREEN = green;
        public static readonly Color magenta = new Color(255, 0, 255);
        public static readonly Color cyan = new Color(0, 255, 255);
        public static readonly Color blue = new Color(0, 0, 255);
        public static readonly Color BLUE = blue;

        /// <summary>Factor by which Brighter and Darker scale the components, as in Java.</summary>
        private const double FACTOR = 0.7;

        /// <summary>
        /// Equals and GetHashCode read this public field, so reassigning it changes the color's
        /// identity, for example while it is a dictionary key.
        /// </summary>
        public System.Drawing.Color netColor;

        public Color(System.Drawing.Color netColor)
        {
            this.netColor = netColor;
        }

        public Color(int rgb)
        {
            // Example: 0x336699 gives red 51, green 102, blue 153 at alpha 255; anything above bit
            // 23, such as an alpha byte, is masked off.
            netColor = System.Drawing.Color.FromArgb(255, (rgb >> 16) & 0xff, (rgb >> 8) & 0xff, rgb & 0xff);
        }

        public Color(int r, int g, int b) : this(r, g, b, 255)
        {
        }

        public Color(int r, int g, int b, int a)
        {
            // System.Drawing.Color.FromArgb throws ArgumentException when any of the four values
            // lies outside 0 to 255.
            netColor = System.Drawing.Color.FromArgb(a, r, g, b);
        }

        public int GetRed()
        {
            return netColor.R;
        }

        public int GetGreen()
        {
            return netColor.G;
        }

        public int GetBlue()
        {
            return netColor.B;
        }

        public int GetAlpha()
        {
            return netColor.A;
        }

        /// <summary>
        /// Divides each component by 0.7, up to 255; a component of 0 starts from 3, and black
        /// becomes (3, 3, 3).
        /// </summary>
        public Color Brighter()
        {
            int r = GetRed(), g = GetGreen(), b = GetBlue();
            // i works out to 3, since 1 / 0.3 is about 3.33; components of 1 or 2 are raised to it
            // because 2 / 0.7 would truncate back to 2 and never grow.
            int i = (int)(1.0 / (1.0 - FACTOR));
            if (r == 0 && g == 0 && b == 0)
                return new Color(i, i, i, GetAlpha());
            if (r > 0 && r < i) r = i;
            if (g > 0 && g < i) g = i;
            if (b > 0 && b < i) b = i;
            // Example: (100, 1, 0) becomes (142, 4, 0), as 1 is first raised to 3 and 0 stays 0
            // when the others are not all zero; 200 would be capped at 255.
            return new Color(Math.Min((int)(r / FACTOR), 255), Math.Min((int)(g / FACTOR), 255), Math.Min((int)(b / FACTOR), 255), GetAlpha());
        }

        /// <summary>Multiplies each component by 0.7.</summary>
        public Color Darker()
        {
            // Truncation toward zero: 200 becomes 140 and 1 becomes 0, so repeated calls reach
            // black; alpha is kept.
            return new Color(Math.Max((int)(GetRed() * FACTOR), 0), Math.Max((int)(GetGreen() * FACTOR), 0), Math.Max((int)(GetBlue() * FACTOR), 0), GetAlpha());
        }

        public override bool Equals(object obj)
        {
            Color other = obj as Color;
            // Comparing ToArgb values rather than the structs ignores whether a color was made
            // from a known name, so only the four components, alpha included, decide.
            return other != null && other.netColor.ToArgb() == netColor.ToArgb();
        }

        public override int GetHashCode()
        {
            return netColor.ToArgb();
        }

        public override string ToString()
        {
            // Alpha is left out, so colors differing only in alpha print alike.
            return "net.awt.Color[r=" + GetRed() + ",g=" + GetGreen() + ",b=" + GetBlue() + "]";
        }
    }
}
