/*
 * Owner-drawn menu item with its own image, colors and font. Windows Forms first asks it for a
 * size in OnMeasureItem, then has it draw itself in OnDrawItem. Both handlers read Text and Font,
 * and the constructor sets Font, so both depend on it staying set. A checked item draws a check
 * icon, loaded once for all items, in place of its own image.
 */
using net.awt.image;

using System.Windows.Forms;
using System.Drawing;
using Image = System.Drawing.Image;
using NetBrush = System.Drawing.Brush;
using NetSolidBrush = System.Drawing.SolidBrush;
namespace net.controls{
	
	public class NetMenuItem : MenuItem
	{
		private static BufferedImage CHECKED_ICON = valrinex.prochart.PChart.GetImage(null, "icon_checked.gif");
		
		private Image image;
		private Color foreColor;
		private Color backColor;
		private Font  font;
		
		public NetMenuItem()
		{
			ForeColor = SystemColors.MenuText;
			BackColor = SystemColors.Menu;
			Font = SystemFonts.MenuFont;
			OwnerDraw = true;
		}
		
		protected override void OnMeasureItem(MeasureItemEventArgs e) {
			base.OnMeasureItem(e);
			using (Graphics g = e.Graphics) {
				SizeF size = g.MeasureString(Text, Font);
				// Height is the text height plus 5, at least 20, and grown to the image height;
				// for a text height of 15.3 this gives 20, and an image 24 high raises it to 24.
				// Width leaves 30 pixels beside the text for the icon column.
				e.ItemHeight = (int) size.Height + 5;
				if (e.ItemHeight < 20) e.ItemHeight = 20;
				if (Image != null && e.ItemHeight < Image.Height)
					e.ItemHeight = Image.Height;
				e.ItemWidth = (int) size.Width + 30;
			}
		}
		
		protected override void OnDrawItem(DrawItemEventArgs e) {
			base.OnDrawItem(e);
			Graphics g = e.Graphics; {
				// Background
				bool selected = (e.State & DrawItemState.Selected) == DrawItemState.Selected;
				NetBrush brush = new NetSolidBrush(selected ? SystemColors.Highlight : BackColor);
				try {
					g.FillRectangle(brush, e.Bounds);
				} finally {
					if (brush != null) ((System.IDisposable)brush).Dispose();
				}
				
				// Text
				Color fc;
				// Disabled is checked before selected, so a disabled item under the cursor still
				// shows gray text.
				if (! Enabled)
					fc = SystemColors.GrayText;
				else if (selected)
					fc = SystemColors.HighlightText;
				else
					fc = ForeColor;
				
				brush = new NetSolidBrush(fc);
				try {
					// Text starts 25 pixels in, past the icon column, and is centered vertically
					// using the font height.
					g.DrawString(Text, Font, brush, e.Bounds.Left + 25, e.Bounds.Top + (e.Bounds.Height - font.Height) / 2);
				} finally {
					if (brush != null) ((System.IDisposable)brush).Dispose();
				}
				
				// Icon
				Image img = Image;
				// The check icon replaces any item image while Checked is true.
				if (Checked) img = CHECKED_ICON.netBitmap;
				if (img != null) {
					int x = e.Bounds.Left + 3;
					int y = e.Bounds.Top + (e.Bounds.Height - img.Height) / 2;
					// A disabled item gets a grayed copy of its image drawn against the menu
					// color.
					if (! Enabled)
						ControlPaint.DrawImageDisabled(g, img, x, y, SystemColors.Menu);
					else
						g.DrawImage(img, x, y);
				}
			}
		}
		
		public Image Image {
			get { return image; }
			set { image = value; }
		}
		
		public Color ForeColor {
			get { return foreColor; }
			set { foreColor = value; }
		}
		
		public Color BackColor {
			get { return backColor; }
			set { backColor = value; }
		}
		
		public Font Font {
			get { return font; }
			set { font = value; }
		}
	}
}
