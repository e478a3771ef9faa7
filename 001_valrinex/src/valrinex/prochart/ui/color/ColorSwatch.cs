/*
 * Presents a 128-pixel square colour field with a 16-pixel grey strip to its right, and lets the
 * user pick a colour by pressing or dragging on either. PointToRGB turns a mouse point into
 * currentColor, and RGBToPoint maps currentColor back to where Paint draws the ring marker, so the
 * two mappings and the painted images have to agree. Both images are built on the first Paint and
 * reused afterwards. Only the mouse release notifies the parent, and only when the parent is a
 * ColorPickerDialog.
 */
using net.awt;
using net.awt.events;
using net.awt.image;

namespace valrinex.prochart.ui.color
{
	
	/* This class and its children (GridColorPicker, ColorPickerDialog, ColorIndexPicker)
	* co-operate to present a user interface where the user can select a color by
	* using one of 19 iconic "index" colors, 64 colors arranged in a grid, or a
	* full color picker.
	*/
	[System.Serializable]
	public class ColorSwatch:net.swing.JComponent,MouseListener,MouseMotionListener
		{
		internal Color currentColor = Color.blue;
		
		/// <summary>
		/// Edge of the square colour field in pixels; the grey strip starts at this x.
		/// </summary>
		internal int swatchSize = 128;

		public object parent = null;

		internal Image swatchImage = null;
		internal Image grayscaleImage = null;
		
		/// <summary>
		/// 144 is the 128-pixel field plus the 16-pixel strip.
		/// </summary>
		private Dimension mySize = new Dimension(144, 128);
		
		public ColorSwatch():base()
			{
			this.AddMouseListener(this);
			this.AddMouseMotionListener(this);
			}
		
		internal Color PointToRGB(Point p)
			{
			if (p.x < swatchSize)
				{
				p.x = System.Math.Min(this.GetSize().width, p.x);
				p.y = System.Math.Min(System.Math.Min(this.GetSize().height, swatchSize), p.y);
				p.x = System.Math.Max(p.x, 0);
				p.y = System.Math.Max(p.y, 0);
				// In the field, red grows with x, green grows with y, and blue is red's
				// complement: p = (64, 32) gives r = 127, g = 63, b = 128. The caller's Point is
				// clamped in place first.
				int r = (int)(255.0 * (((float)p.x) / ((float)swatchSize)));
				int g = (int)(255.0 * (((float)p.y) / ((float)swatchSize)));
				int b = 255 - r;
				try
					{
					return new Color(r, g, b);
					}
				catch (System.Exception ex)
					{
					// Channel values outside 0 to 255 make the Color constructor throw, and black
					// is returned instead.
					return Color.black;
					}
				}
			
			p.y = System.Math.Min(this.GetSize().height, p.y);
			p.y = System.Math.Max(p.y, 0);
			// Points on the strip give a grey that lightens downward: y = 64 on a 128-pixel-high
			// component gives 127.
			int gray = (int)(255.0 * (((float)p.y) / ((float)this.GetSize().height)));
			return new Color(gray, gray, gray);
			}
		
		internal net.awt.Point RGBToPoint(Color c)
			{
			// The position is derived from currentColor.
			if (currentColor == null)
				{
				return new Point(0, 0);
				}
			int r = currentColor.GetRed();
			int g = currentColor.GetGreen();
			int b = currentColor.GetBlue();
			if (r == g && g == b)
				{
				// Greys go to the middle of the strip (x = 136) at a height proportional to their
				// level, matching PointToRGB's strip branch.
				int gy = (int)(((float)swatchSize) * ((float)r / 255.0));
				return new net.awt.Point(swatchSize + 8, gy);
				}
			
			// Other colours map back through red and green only, since in the field blue is fixed
			// by red. For r = 127 and g = 63 this gives (63, 31), within a pixel of the point that
			// produced them.
			net.awt.Point pt = new net.awt.Point((int)(((float)swatchSize) / 255.0 * ((float)r)), (int)(((float)swatchSize) / 255.0 * ((float)g)));
			pt.x = System.Math.Max(0, pt.x);
			pt.x = System.Math.Min(pt.x, swatchSize);
			pt.y = System.Math.Max(0, pt.y);
			pt.y = System.Math.Min(pt.y, swatchSize);
			return pt;
			}
		
		public override void Paint(Graphics g)
			{
			// draw the images
			if (swatchImage == null)
				{
				swatchImage = this.CreateImage(swatchSize, swatchSize);
				net.awt.Graphics offGraphics = swatchImage.GetGraphics();
				int w = 3;
				// The field holds 128 / 3 = 42 cells, so both steps are 255 / 42 = 6. Each 3-pixel
				// cell advances red or green by 6, about 2 per pixel, in line with PointToRGB's
				// 255 / 128.
				int nsteps = 255 / (swatchSize / w);
				int step = 255 / (swatchSize / w);
				for (int r = 0, i = 0; r < 255; r += nsteps, i += w)
					{
					for (int gr = 0, j = 0; gr < 255; gr += step, j += w)
						{
						offGraphics.SetColor(new Color(r, gr, 255 - r));
						offGraphics.FillRect(i, j, w, w);
						}
					}
				
				grayscaleImage = this.CreateImage(16, swatchSize);
				offGraphics = grayscaleImage.GetGraphics();
				offGraphics.SetColor(Color.white);
				offGraphics.FillRect(0, 0, 15, swatchSize);
				// 16 bands of 8 pixels, shading from black at the top to grey 240 at the bottom.
				int sStep = swatchSize / 16;
				for (int k = 0; k < 16; k++)
					{
					offGraphics.SetColor(new Color(k * 16, k * 16, k * 16));
					offGraphics.FillRect(0, k * sStep, 15, sStep);
					}
				offGraphics.SetColor(Color.black);
				offGraphics.DrawRect(0, 0, 14, swatchSize - 1);
				}
			g.DrawImage(swatchImage, 0, 0, this);
			g.DrawImage(grayscaleImage, swatchSize, 0, this);
			// draw the indicator
			g.SetColor(Color.white);
			net.awt.Point ind = this.RGBToPoint(currentColor);
			g.DrawArc(ind.x - 3, ind.y - 3, 6, 6, 0, 360);
			g.SetColor(Color.black);
			g.DrawArc(ind.x - 2, ind.y - 2, 4, 4, 0, 360);
			}
		
		public override void Update(Graphics g)
		{
			// Paints directly, so the buffered images are drawn without a separate background
			// clear.
			Paint(g);
		}
		
		public static void Main(string[] args)
			{
			net.awt.Frame f = new net.awt.Frame("test");
			f.SetSize(500, 500);
			f.Add(new ColorSwatch());
			f.SetVisible(true);
			}
		
		public virtual void MouseClicked(MouseEvent arg0)
		{}
		
		public virtual void MouseEntered(MouseEvent arg0)
		{
		}
		
		public virtual void MouseExited(MouseEvent arg0)
		{
		}
		
		/// <summary>
		/// Press and drag only change currentColor and repaint; the parent hears about the choice
		/// once, on release.
		/// </summary>
		public virtual void MousePressed(MouseEvent e)
			{
			Point p = e.GetPoint();
			currentColor = PointToRGB(p);
			this.Repaint();
			}

        public virtual void MouseReleased(MouseEvent arg0)
        {
            if (parent != null)
            {
                if (parent is ColorPickerDialog)
                    ((ColorPickerDialog)parent).UpdateColor();
            }
        }
		
		public virtual void MouseDragged(MouseEvent e)
			{
			Point p = e.GetPoint();
			currentColor = PointToRGB(p);
			this.Repaint();
			}
		
		public virtual void MouseMoved(MouseEvent arg0)
		{
		}
		
		public override Dimension GetPreferredSize()
		{
			return mySize;
		}
		
		public override Dimension GetMinimumSize()
		{
			return mySize;
		}
	} // ColorSwatch
	
} // namespace
