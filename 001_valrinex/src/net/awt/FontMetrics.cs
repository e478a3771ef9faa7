/*
 * Measures text width and font heights using the font and GDI+ graphics of a Graphics wrapper.
 * Every value is 0 when that wrapper has no font.
 */
using System;
using System.Drawing;

namespace net.awt
{
    [Serializable()]
    public class FontMetrics
    {
        private Graphics graphics;

        public FontMetrics(Graphics graphics)
        {
            this.graphics = graphics;
        }

        public int StringWidth(string text)
        {
            if (graphics.font != null && text != null) {
                System.Drawing.Font font = graphics.font.netFont;
                // The measured width is truncated to an int. Null text also gives 0.
                return (int) graphics.netGraphics.MeasureString(text, font).Width;
            }
            return 0;
        }

        public int GetMaxAscent()
        {
            if (graphics.font == null) return 0;

            System.Drawing.Font font = graphics.font.netFont;
            int cellAscent = font.FontFamily.GetCellAscent(font.Style);
            int emHeight = font.FontFamily.GetEmHeight(font.Style);

            // Scales design units to the font size. For example, size 16, cell ascent 1600 and em
            // height 2048 give 12.5, which truncates to 12.
            return (int) (font.Size * cellAscent / emHeight);
        }

        public int GetMaxDescent()
        {
            if (graphics.font == null) return 0;

            System.Drawing.Font font = graphics.font.netFont;
            int cellDescent = font.FontFamily.GetCellDescent(font.Style);
            int emHeight = font.FontFamily.GetEmHeight(font.Style);

            return (int) (font.Size * cellDescent / emHeight);
        }

        public int GetAscent()
        {
            return GetMaxAscent();
        }
    }
}
