/*
 * Label over a Windows Forms Label whose alignment values are Windows Forms ContentAlignment
 * codes. Text loses simple HTML markers. An icon sets the preferred size, and without an explicit
 * preferred size the image plus insets decides it.
 */
using System.Windows.Forms;
using NetLabel = System.Windows.Forms.Label;
using System.Drawing;

using net.awt.image;

namespace net.swing{
	
	public class JLabel : JComponent, SwingConstants
	{
		internal NetLabel netLabel;
		
		private BufferedImage image;
		
		public JLabel(string text, int align)
		{
			netLabel = (NetLabel) netControl;
			if (text != null) SetText(text);
			// The value -1 means no alignment was given and becomes middle-left.
			if (align == -1) align = (int) ContentAlignment.MiddleLeft;
			SetHorizontalAlignment(align);
		}
		
		public JLabel(string text) : this(text, -1)
		{
		}
		
		public JLabel(Icon icon) : this(null, -1)
		{
			SetIcon(icon);
		}
		
		public JLabel() : this(null, -1)
		{
		}
		
		protected override Control CreateControl()
		{
			return new NetLabel();
		}
		
		public string GetText()
		{
			return netLabel.Text;
		}
		public void SetText(string text)
		{
			// Only the lowercase <html>, </html> and <br> tags are handled; <br> becomes a Windows
			// line break and any other markup stays as text.
			text = text.Replace("<html>", "");
			text = text.Replace("</html>", "");
			text = text.Replace("<br>", "\r\n");
			netLabel.Text = text;
		}
		
		public void SetIcon(Icon icon)
		{
			// The icon must be an ImageIcon holding a BufferedImage, otherwise the cast throws
			// InvalidCastException.
			image = (BufferedImage) ((ImageIcon) icon).GetImage();
			netLabel.Image = image.netBitmap;
			SetPreferredSize(new net.awt.Dimension(image.GetWidth() + 2, image.GetHeight()));
		}
		
		/// <summary>
		/// Both alignment setters write the same two properties, so the last call wins.
		/// </summary>
		public void SetHorizontalAlignment(int align) {
			netLabel.TextAlign = (ContentAlignment) align;
			netLabel.ImageAlign = (ContentAlignment) align;
		}
		
		public void SetVerticalAlignment(int valign) {
			netLabel.TextAlign = (ContentAlignment) valign;
			netLabel.ImageAlign = (ContentAlignment) valign;
		}
		
		public override net.awt.Dimension GetPreferredSize()
		{
			// A 16 by 16 image with insets of 2 on each side gives 20 by 20.
			if (prefSize != null || netLabel.IsDisposed || image == null) return base.GetPreferredSize();
			net.awt.Insets insets = Insets();
			return new net.awt.Dimension(image.GetWidth() + insets.left + insets.right, image.GetHeight() + insets.top + insets.bottom);
		}
	}
}
