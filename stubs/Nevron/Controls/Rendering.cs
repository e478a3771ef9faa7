// Stand-in for the Nevron UI suite, written from the project's callers (no registry serves it).
using System;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Nevron.UI.WinForm.Controls
{
    /// <summary>Base of the fill, stroke and shadow settings; Changed makes the owner repaint.</summary>
    public class NRenderInfo
    {
        private bool _draw = true;
        private Color _color = Color.Empty;
        private FillStyle _fillStyle = FillStyle.None;

        public event EventHandler Changed;

        public bool Draw { get { return _draw; } set { _draw = value; OnChanged(); } }
        public Color Color { get { return _color; } set { _color = value; OnChanged(); } }
        public FillStyle FillStyle { get { return _fillStyle; } set { _fillStyle = value; OnChanged(); } }

        protected void OnChanged()
        {
            Changed?.Invoke(this, EventArgs.Empty);
        }
    }

    public class NFillInfo : NRenderInfo
    {
        private Color _gradient1 = Color.White;
        private Color _gradient2 = Color.Gainsboro;
        private GradientStyle _gradientStyle = GradientStyle.Vertical;
        private float _gradientAngle = 90f;
        private HatchStyle _hatchStyle = HatchStyle.Percent50;

        public Color Gradient1 { get { return _gradient1; } set { _gradient1 = value; OnChanged(); } }
        public Color Gradient2 { get { return _gradient2; } set { _gradient2 = value; OnChanged(); } }
        public GradientStyle GradientStyle { get { return _gradientStyle; } set { _gradientStyle = value; OnChanged(); } }
        public float GradientAngle { get { return _gradientAngle; } set { _gradientAngle = value; OnChanged(); } }
        public HatchStyle HatchStyle { get { return _hatchStyle; } set { _hatchStyle = value; OnChanged(); } }

        /// <summary>Paints the fill into the rectangle; False when the style paints nothing.</summary>
        public bool Paint(Graphics g, Rectangle r)
        {
            if (!Draw || r.Width <= 0 || r.Height <= 0) return false;
            switch (FillStyle)
            {
                case FillStyle.Solid:
                case FillStyle.Color:
                case FillStyle.ColorFill:
                    if (Color.IsEmpty) return false;
                    using (var b = new SolidBrush(Color)) g.FillRectangle(b, r);
                    return true;
                case FillStyle.Gradient:
                case FillStyle.LinearGradient:
                // The radial, glass and gel styles are painted here as the same two-colour linear
                // gradient as the plain gradient styles, unlike the Nevron fill, which renders a
                // radial gradient radially and glass and gel as shaded effects.
                case FillStyle.RadialGradient:
                case FillStyle.Glass:
                case FillStyle.Gel:
                case FillStyle.BackwardDagonal:
                case FillStyle.BrushString:
                    float angle = FillStyle == FillStyle.BackwardDagonal ? 135f : GradientStyle == GradientStyle.Horizontal ? 0f :
                        GradientStyle == GradientStyle.LinearToTopLeft ? 225f : 90f;
                    using (var b = new LinearGradientBrush(r, Gradient1, Gradient2, angle)) g.FillRectangle(b, r);
                    return true;
                case FillStyle.Hatch:
                    using (var b = new HatchBrush(HatchStyle, Gradient1, Gradient2)) g.FillRectangle(b, r);
                    return true;
                default:
                    return false;
            }
        }
    }

    public class NStrokeInfo : NRenderInfo
    {
        /// <summary>Draws the border when a colour is given.</summary>
        public void Paint(Graphics g, Rectangle r)
        {
            if (!Draw || Color.IsEmpty || Color.A == 0 || r.Width <= 1 || r.Height <= 1) return;
            using (var p = new Pen(Color)) g.DrawRectangle(p, r.X, r.Y, r.Width - 1, r.Height - 1);
        }
    }

    public class NShadowInfo : NRenderInfo
    {
        private int _offsetX;
        private int _offsetY;

        public int OffsetX { get { return _offsetX; } set { _offsetX = value; OnChanged(); } }
        public int OffsetY { get { return _offsetY; } set { _offsetY = value; OnChanged(); } }

        public bool Visible
        {
            get { return Draw && !Color.IsEmpty && Color.A != 0 && (OffsetX != 0 || OffsetY != 0); }
        }
    }
}
