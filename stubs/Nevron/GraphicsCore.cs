// Stand-in for the Nevron UI suite, written from the project's callers (no registry serves it).
namespace Nevron.GraphicsCore
{
    [System.Flags] public enum FontStyleEx { Regular = 0, Bold = 1, Italic = 2, Underline = 4, Strikeout = 8 }
    public enum ParagraphAlignment { None, Left, Center, Right }
    public enum LineTrimStyle { None, Character, Word, EllipsisCharacter, EllipsisWord }

    public struct NSize
    {
        public NSize(float width, float height)
        {
            Width = width;
            Height = height;
        }

        public float Width { get; set; }
        public float Height { get; set; }

        public System.Drawing.Size ToSize()
        {
            return new System.Drawing.Size((int)Width, (int)Height);
        }
    }

    public struct NPoint
    {
        public NPoint(float x, float y)
        {
            X = x;
            Y = y;
        }

        public float X { get; set; }
        public float Y { get; set; }
    }
}
