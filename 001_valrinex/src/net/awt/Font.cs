/*
 * Wraps a GDI+ font sized in pixels. The style ints are FontStyle values, so BOLD | ITALIC works
 * as a combined style.
 */
using System;
using System.Drawing;

namespace net.awt
{
    [Serializable()]
    public class Font
    {
        public const int PLAIN = (int) System.Drawing.FontStyle.Regular;
        public const int BOLD = (int) System.Drawing.FontStyle.Bold;
        public const int ITALIC = (int) System.Drawing.FontStyle.Italic;

        internal System.Drawing.Font netFont;

        public Font(string name, int style, int size)
        {
            // new FontFamily throws ArgumentException when no installed family has that name.
            netFont = new System.Drawing.Font(new System.Drawing.FontFamily(name), size, (FontStyle) style, GraphicsUnit.Pixel);
        }

        public Font(Font origFont)
        {
            // The font is cloned so each wrapper owns its own GDI+ font, which its finalizer
            // disposes.
            netFont = (System.Drawing.Font) origFont.netFont.Clone();
        }

        public int GetSize()
        {
            return (int) netFont.Size;
        }

        public string GetFamily()
        {
            return netFont.FontFamily.Name;
        }

        public int GetStyle()
        {
            return (int) netFont.Style;
        }

        ~Font()
        {
            netFont.Dispose();
        }
    }
}
