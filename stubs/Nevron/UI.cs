// Stand-in for the Nevron UI suite, written from the project's callers (no registry serves it).
using System.Drawing;
using Nevron.GraphicsCore;

namespace Nevron.UI
{
    public enum TextRenderMode { Default, GdiPlus, SystemGdi, ClearType, AntiAlias, GDI, GdiTextRenderer }
    public enum ItemStyle { Normal, Text, Image, ImageAndText, Error }
    [System.Flags] public enum AutoSizeMask { None = 0, Width = 1, Height = 2 }
    public enum ImageTextRelation { ImageBeforeText, TextBeforeImage, ImageAboveText, TextAboveImage, Overlay }
    public enum BorderStyle3D { None, Flat, Single, Raised, Sunken }
    public enum BlendStyle { Auto, None, Flat, Gradient, Glass, Tube }

    /// <summary>A font given by name, size and style; ToFont makes the GDI+ font.</summary>
    public class NThemeFontInfo
    {
        public NThemeFontInfo(string name, float size, FontStyleEx style)
        {
            Name = name;
            Size = size;
            Style = style;
        }

        public string Name { get; set; }
        public float Size { get; set; }
        public FontStyleEx Style { get; set; }

        public Font ToFont()
        {
            return new Font(Name, Size, (FontStyle)(int)Style);
        }
    }

    public struct NPadding
    {
        public NPadding(int left, int top, int right, int bottom)
        {
            Left = left;
            Top = top;
            Right = right;
            Bottom = bottom;
        }

        public int Left { get; set; }
        public int Top { get; set; }
        public int Right { get; set; }
        public int Bottom { get; set; }

        public System.Windows.Forms.Padding ToPadding()
        {
            return new System.Windows.Forms.Padding(Left, Top, Right, Bottom);
        }
    }

    /// <summary>Line trimming, alignment and spacings of rich text; kept as given.</summary>
    public class NRichTextFormat
    {
        public NRichTextFormat(LineTrimStyle trim, ParagraphAlignment alignment, float indent, float leftMargin, float rightMargin,
            float spaceBefore, float spaceAfter, float lineSpacing, float tabSize)
        {
            Trim = trim;
            Alignment = alignment;
            Values = new[] { indent, leftMargin, rightMargin, spaceBefore, spaceAfter, lineSpacing, tabSize };
        }

        public LineTrimStyle Trim { get; }
        public ParagraphAlignment Alignment { get; }
        public float[] Values { get; }
    }

    /// <summary>GDI text format flags (System.Windows.Forms.TextFormatFlags values).</summary>
    public class NGdiTextFormat
    {
        public NGdiTextFormat(int flags) { Flags = flags; }
        public int Flags { get; }
    }
}
