// Stand-in for the Nevron UI suite, written from the project's callers (no registry serves it).
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Nevron.GraphicsCore;
using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
    /// <summary>How an item's text is drawn: its font and offset (the other settings are kept).</summary>
    public class NItemStyle
    {
        private NThemeFontInfo _fontInfo = new NThemeFontInfo("Tahoma", 8.25f, FontStyleEx.Regular);
        private NPoint _textOffset;

        internal event EventHandler Changed;

        public NThemeFontInfo FontInfo { get { return _fontInfo; } set { _fontInfo = value; Changed?.Invoke(this, EventArgs.Empty); } }
        public NPoint TextOffset { get { return _textOffset; } set { _textOffset = value; Changed?.Invoke(this, EventArgs.Empty); } }
        public TextRenderMode TextRenderMode { get; set; }
        public NGdiTextFormat GdiTextFormat { get; set; }
        public NRichTextFormat RichTextFormat { get; set; }
    }

    /// <summary>The text and image content of a label, a tooltip part or a header.</summary>
    public class NContentItem
    {
        private readonly Func<string> _getText;
        private readonly Action<string> _setText;
        private string _text = string.Empty;
        private Image _image;
        private NSize _imageSize;
        private ContentAlignment? _contentAlign;
        private ContentAlignment _imageAlign = ContentAlignment.MiddleLeft;
        private ContentAlignment _textAlign = ContentAlignment.MiddleLeft;
        private ImageTextRelation _relation = ImageTextRelation.ImageBeforeText;
        private ItemStyle _itemStyle = ItemStyle.ImageAndText;

        public NContentItem() : this(null, null) { }

        internal NContentItem(Func<string> getText, Action<string> setText)
        {
            _getText = getText;
            _setText = setText;
            Style.Changed += (s, e) => OnChanged();
        }

        internal event EventHandler Changed;

        public string Text
        {
            get { return _getText != null ? _getText() : _text; }
            set
            {
                if (_setText != null) _setText(value ?? string.Empty);
                else _text = value ?? string.Empty;
                OnChanged();
            }
        }

        public Image Image { get { return _image; } set { _image = value; OnChanged(); } }
        public NSize ImageSize { get { return _imageSize; } set { _imageSize = value; OnChanged(); } }
        public ContentAlignment ContentAlign { get { return _contentAlign ?? _textAlign; } set { _contentAlign = value; OnChanged(); } }
        public ContentAlignment ImageAlign { get { return _imageAlign; } set { _imageAlign = value; OnChanged(); } }
        public ContentAlignment TextAlign { get { return _textAlign; } set { _textAlign = value; OnChanged(); } }
        public ImageTextRelation ImageTextRelation { get { return _relation; } set { _relation = value; OnChanged(); } }
        public ItemStyle ItemStyle { get { return _itemStyle; } set { _itemStyle = value; OnChanged(); } }
        public NItemStyle Style { get; } = new NItemStyle();
        public string TooltipText { get; set; }
        public AutoSizeMask AutoSizeMask { get; set; }
        public NSize MinimumSize { get; set; }
        public bool TreatAsOneEntity { get; set; }

        private void OnChanged()
        {
            Changed?.Invoke(this, EventArgs.Empty);
        }

        private bool ShowsImage { get { return _image != null && _itemStyle != ItemStyle.Text; } }
        private bool ShowsText { get { return _itemStyle != ItemStyle.Image && !string.IsNullOrEmpty(Text); } }

        internal Size ImageDrawSize
        {
            get
            {
                if (!ShowsImage) return Size.Empty;
                return _imageSize.Width > 0 && _imageSize.Height > 0 ? _imageSize.ToSize() : _image.Size;
            }
        }

        private bool Stacked
        {
            get { return _relation == ImageTextRelation.ImageAboveText || _relation == ImageTextRelation.TextAboveImage; }
        }

        /// <summary>The size the image and the text take together.</summary>
        internal Size Measure(Font font)
        {
            Size img = ImageDrawSize;
            Size txt = ShowsText ? TextRenderer.MeasureText(Text, font) : Size.Empty;
            int gap = img.Width > 0 && txt.Width > 0 ? 2 : 0;
            Size content = _relation == ImageTextRelation.Overlay ? new Size(Math.Max(img.Width, txt.Width), Math.Max(img.Height, txt.Height))
                : Stacked ? new Size(Math.Max(img.Width, txt.Width), img.Height + gap + txt.Height)
                : new Size(img.Width + gap + txt.Width, Math.Max(img.Height, txt.Height));
            return new Size(Math.Max(content.Width, (int)MinimumSize.Width), Math.Max(content.Height, (int)MinimumSize.Height));
        }

        /// <summary>Draws the image and the text into the rectangle, placed by the content alignment.</summary>
        internal void Paint(Graphics g, Rectangle bounds, Font font, Color textColor, NShadowInfo shadow)
        {
            Size img = ImageDrawSize;
            Size txt = ShowsText ? TextRenderer.MeasureText(Text, font) : Size.Empty;
            Size total = Measure(font);
            Rectangle block = Align(bounds, total, ContentAlign);
            Rectangle imgRect, txtRect;
            int gap = img.Width > 0 && txt.Width > 0 ? 2 : 0;
            switch (_relation)
            {
                case ImageTextRelation.Overlay:
                    imgRect = Align(block, img, _imageAlign);
                    txtRect = block;
                    break;
                case ImageTextRelation.TextBeforeImage:
                    txtRect = new Rectangle(block.X, block.Y, txt.Width, block.Height);
                    imgRect = Align(new Rectangle(block.X + txt.Width + gap, block.Y, img.Width, block.Height), img, ContentAlignment.MiddleCenter);
                    break;
                case ImageTextRelation.ImageAboveText:
                    imgRect = Align(new Rectangle(block.X, block.Y, block.Width, img.Height), img, ContentAlignment.MiddleCenter);
                    txtRect = new Rectangle(block.X, block.Y + img.Height + gap, block.Width, txt.Height);
                    break;
                case ImageTextRelation.TextAboveImage:
                    txtRect = new Rectangle(block.X, block.Y, block.Width, txt.Height);
                    imgRect = Align(new Rectangle(block.X, block.Y + txt.Height + gap, block.Width, img.Height), img, ContentAlignment.MiddleCenter);
                    break;
                default:
                    imgRect = Align(new Rectangle(block.X, block.Y, img.Width, block.Height), img, ContentAlignment.MiddleCenter);
                    txtRect = new Rectangle(block.X + img.Width + gap, block.Y, Math.Max(txt.Width, block.Width - img.Width - gap), block.Height);
                    break;
            }
            if (img.Width > 0) g.DrawImage(_image, imgRect);
            if (txt.Width == 0) return;
            txtRect.Offset((int)Style.TextOffset.X, (int)Style.TextOffset.Y);
            TextFormatFlags flags = Flags(_relation == ImageTextRelation.Overlay ? _textAlign : ContentAlignment.MiddleLeft) | TextFormatFlags.NoPrefix;
            if (shadow != null && shadow.Visible)
            {
                Rectangle s = txtRect;
                s.Offset(shadow.OffsetX, shadow.OffsetY);
                TextRenderer.DrawText(g, Text, font, s, shadow.Color, flags);
            }
            TextRenderer.DrawText(g, Text, font, txtRect, textColor, flags);
        }

        private static Rectangle Align(Rectangle outer, Size size, ContentAlignment align)
        {
            int x = outer.X, y = outer.Y;
            string name = align.ToString();
            if (name.EndsWith("Center")) x += (outer.Width - size.Width) / 2;
            else if (name.EndsWith("Right")) x += outer.Width - size.Width;
            if (name.StartsWith("Middle")) y += (outer.Height - size.Height) / 2;
            else if (name.StartsWith("Bottom")) y += outer.Height - size.Height;
            return new Rectangle(x, y, size.Width, size.Height);
        }

        private static TextFormatFlags Flags(ContentAlignment align)
        {
            string name = align.ToString();
            TextFormatFlags f = name.EndsWith("Center") ? TextFormatFlags.HorizontalCenter : name.EndsWith("Right") ? TextFormatFlags.Right : TextFormatFlags.Left;
            f |= name.StartsWith("Middle") ? TextFormatFlags.VerticalCenter : name.StartsWith("Bottom") ? TextFormatFlags.Bottom : TextFormatFlags.Top;
            return f;
        }
    }

    /// <summary>The caption, content and footer of a control's tooltip.</summary>
    public class NTooltipInfo
    {
        internal event EventHandler Changed;

        private string _captionText, _contentText, _footerText;

        public string CaptionText { get { return _captionText; } set { _captionText = value; Changed?.Invoke(this, EventArgs.Empty); } }
        public string ContentText { get { return _contentText; } set { _contentText = value; Changed?.Invoke(this, EventArgs.Empty); } }
        public string FooterText { get { return _footerText; } set { _footerText = value; Changed?.Invoke(this, EventArgs.Empty); } }
        public Image ContentImage { get; set; }
        public Image FooterImage { get; set; }

        internal string Body
        {
            get
            {
                string body = _contentText ?? string.Empty;
                if (!string.IsNullOrEmpty(_footerText)) body += (body.Length > 0 ? Environment.NewLine : string.Empty) + _footerText;
                return body;
            }
        }
    }

    /// <summary>A label drawing its item (text and image) over its fill, border and text shadow.</summary>
    public class NRichTextLabel : Label, INPaletteProvider, ISupportInitialize
    {
        private readonly NPalette _palette = new NUIPalette();
        private ToolTip _tip;
        private Font _itemFont;
        private bool _sizeToContent;

        public NRichTextLabel()
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.SupportsTransparentBackColor, true);
            Item = new NContentItem(() => base.Text, v => base.Text = v);
            Item.Changed += (s, e) => ContentChanged();
            FillInfo.Changed += (s, e) => Invalidate();
            StrokeInfo.Changed += (s, e) => Invalidate();
            ShadowInfo.Changed += (s, e) => Invalidate();
            TooltipInfo.Changed += (s, e) => UpdateTooltip();
            _palette.Changed += (s, e) => PaletteColors.Show(this, _palette, false, false);
        }

        public NContentItem Item { get; }
        public NFillInfo FillInfo { get; } = new NFillInfo();
        public NStrokeInfo StrokeInfo { get; } = new NStrokeInfo();
        public NShadowInfo ShadowInfo { get; } = new NShadowInfo();
        public NTooltipInfo TooltipInfo { get; } = new NTooltipInfo();
        public NPalette Palette { get { return _palette; } }
        public PaletteInheritance PaletteInheritance { get; set; } = PaletteInheritance.All;
        public void ApplyPalette(NPalette palette) { _palette.CopyFrom(palette); }

        public NPadding ClientPadding
        {
            get { return new NPadding(Padding.Left, Padding.Top, Padding.Right, Padding.Bottom); }
            set { Padding = value.ToPadding(); }
        }

        /// <summary>When set, the label takes the size of its content.</summary>
        public bool SizeToContent
        {
            get { return _sizeToContent; }
            set { _sizeToContent = value; AutoSize = value; }
        }

        private Font ItemFont
        {
            get
            {
                if (Item.Style.FontInfo == null) return Font;
                if (_itemFont == null) _itemFont = Item.Style.FontInfo.ToFont();
                return _itemFont;
            }
        }

        private void ContentChanged()
        {
            _itemFont = null;
            if (AutoSize) Size = GetPreferredSize(Size.Empty);
            if (!string.IsNullOrEmpty(Item.TooltipText)) Tip.SetToolTip(this, Item.TooltipText);
            Invalidate();
        }

        private ToolTip Tip
        {
            get { return _tip ?? (_tip = new ToolTip()); }
        }

        private void UpdateTooltip()
        {
            Tip.ToolTipTitle = TooltipInfo.CaptionText ?? string.Empty;
            Tip.SetToolTip(this, TooltipInfo.Body);
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            if (AutoSize) Size = GetPreferredSize(Size.Empty);
            Invalidate();
        }

        public override Size GetPreferredSize(Size proposedSize)
        {
            Size s = Item.Measure(ItemFont);
            return new Size(s.Width + Padding.Horizontal + 2, s.Height + Padding.Vertical + 2);
        }

        protected override void OnPaintBackground(PaintEventArgs pevent)
        {
            base.OnPaintBackground(pevent);
            FillInfo.Paint(pevent.Graphics, ClientRectangle);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Rectangle inner = new Rectangle(Padding.Left, Padding.Top, ClientSize.Width - Padding.Horizontal, ClientSize.Height - Padding.Vertical);
            Item.Paint(e.Graphics, inner, ItemFont, Enabled ? ForeColor : SystemColors.GrayText, ShadowInfo);
            StrokeInfo.Paint(e.Graphics, ClientRectangle);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) _tip?.Dispose();
            base.Dispose(disposing);
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>A container painted with its fill and border.</summary>
    public class NDecorator : Panel, INPaletteProvider, ISupportInitialize
    {
        private readonly NPalette _palette = new NUIPalette();

        public NDecorator()
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.SupportsTransparentBackColor, true);
            FillInfo.Changed += (s, e) => Invalidate();
            StrokeInfo.Changed += (s, e) => Invalidate();
            ShadowInfo.Changed += (s, e) => Invalidate();
            _palette.Changed += (s, e) => PaletteColors.Show(this, _palette, false, false);
        }

        public NFillInfo FillInfo { get; } = new NFillInfo();
        public NStrokeInfo StrokeInfo { get; } = new NStrokeInfo();
        public NShadowInfo ShadowInfo { get; } = new NShadowInfo();
        public NPalette Palette { get { return _palette; } }
        public PaletteInheritance PaletteInheritance { get; set; } = PaletteInheritance.All;
        public void ApplyPalette(NPalette palette) { _palette.CopyFrom(palette); }

        /// <summary>When set, the decorator grows or shrinks to hold its child controls.</summary>
        public bool SizeToContent
        {
            get { return AutoSize; }
            set
            {
                AutoSize = value;
                AutoSizeMode = AutoSizeMode.GrowAndShrink;
            }
        }

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            base.OnPaintBackground(e);
            FillInfo.Paint(e.Graphics, ClientRectangle);
            StrokeInfo.Paint(e.Graphics, ClientRectangle);
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>
    /// The shadow settings inherited from NDecorator only trigger a repaint in this stub and no
    /// shadow is drawn, unlike the Nevron shadow decorator, which paints a drop shadow around its
    /// content.
    /// </summary>
    public class NShadowDecorator : NDecorator
    {
    }

    /// <summary>A tooltip with a heading and a content part, shown for a control on demand.</summary>
    public class NTooltip : Component
    {
        private readonly ToolTip _tip = new ToolTip();
        private Control _target;

        public NTooltip() { }

        public NTooltip(IContainer container)
        {
            container?.Add(this);
        }

        public NContentItem Heading { get; } = new NContentItem();
        public NContentItem Content { get; } = new NContentItem();
        public int ShowDelay { get { return _tip.InitialDelay; } set { _tip.InitialDelay = value; } }
        public int HideDelay { get; set; }
        public bool Visible { get; private set; }

        /// <summary>Shows the tooltip below the control.</summary>
        public void SetTooltip(Control control)
        {
            if (control == null) return;
            RemoveTooltip();
            _target = control;
            _tip.ToolTipTitle = Heading.Text ?? string.Empty;
            _tip.Show(string.IsNullOrEmpty(Content.Text) ? " " : Content.Text, control, 0, control.Height);
            Visible = true;
        }

        public void RemoveTooltip()
        {
            if (_target != null) _tip.Hide(_target);
            _target = null;
            Visible = false;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) _tip.Dispose();
            base.Dispose(disposing);
        }
    }

    /// <summary>Shows a hosted control in a drop-down below its placement target.</summary>
    public class NPopup : Component
    {
        private ToolStripDropDown _dropDown;
        private Control _hosted;

        public NPopup() { }

        public NPopup(IContainer container)
        {
            container?.Add(this);
        }

        /// <summary>Raised before the popup closes; setting Cancel keeps it open.</summary>
        public event CancelEventHandler Closing;

        public Control PlacementTarget { get; set; }
        public Point Location { get; set; }
        public NSize Size { get; set; }
        public bool TopMost { get; set; }

        public Control HostedControl
        {
            get { return _hosted; }
            set
            {
                _hosted = value;
                _dropDown?.Dispose();
                _dropDown = null;
            }
        }

        public void Display()
        {
            if (_hosted == null) return;
            if (_dropDown == null)
            {
                _dropDown = new ToolStripDropDown { AutoSize = true, Padding = Padding.Empty };
                var host = new ToolStripControlHost(_hosted) { AutoSize = false, Margin = Padding.Empty, Padding = Padding.Empty };
                _dropDown.Items.Add(host);
                _dropDown.Closing += (s, e) => Closing?.Invoke(this, e);
            }
            var host0 = (ToolStripControlHost)_dropDown.Items[0];
            if (Size.Width > 0 && Size.Height > 0) host0.Size = Size.ToSize();
            Point at = PlacementTarget != null ? PlacementTarget.PointToScreen(new Point(0, PlacementTarget.Height)) : Location;
            Location = at;
            _dropDown.Show(at);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) _dropDown?.Dispose();
            base.Dispose(disposing);
        }
    }
}
