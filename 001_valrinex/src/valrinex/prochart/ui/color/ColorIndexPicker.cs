/*
 * Draws a one-row strip of palette colour icons followed by a framed custom label, and turns a
 * mouse press on it into a selected index. The strip is painted once into imageBuffer, which also
 * records textRect for the label; each Paint then adds a frame around the selected icon or around
 * that label. A press either applies the palette colour to the attached indicator (its down colour
 * when dnColor is set) or opens a shared custom colour dialog, then redraws the chart and fires
 * actionListener. SetColorPalette has to be called before painting or clicking, since both read
 * colorPalette.
 */
using System;

using net.awt;
using net.awt.events;
using net.awt.image;
using net.swing;

using valrinex.prochart.studies;

namespace valrinex.prochart.ui.color
{

	/* This class and its children (GridColorPicker, ColorPickerDialog, ColorSwatch)
	* co-operate to present a user interface where the user can select a color by
	* using one of 19 iconic "index" colors, 64 colors arranged in a grid, or a
	* full color picker.
	*/
	public class ColorIndexPicker : JComponent, MouseListener
	{

		public ChartPanel chart;

		public ActionListener actionListener;

		/// <summary>
		/// Shared by every picker; LaunchCustomColorDialog creates it on first use and points it at
		/// the calling picker with SetValues.
		/// </summary>
		internal static ColorPickerDialog customColorPicker = null;

		internal StyleConstants styleConstants;

		public bool dnColor = false;

		/// <summary>
		/// Index into colorPalette; any value at or beyond its length means the custom label is
		/// selected, which is how SetSelectedIndex uses 100 for negative input.
		/// </summary>
		internal int selectedIndex = 4;

		public Color[] colorPalette = null;

		private int padding = 3;

		private int iconSize = 8;

		/// <summary>
		/// Returned by GetCurrentColor whenever selectedIndex is not a palette position.
		/// </summary>
		internal Color nonIndexColor = Color.black;

		public Indicator indicator = null;

		internal int studyColorNumber = 0;

		internal Font labelFont = null;

		internal Image imageBuffer = null;

		internal Rectangle textRect = null;

		public ColorIndexPicker()
			: base()
		{
			AddMouseListener(this);
		}

		public void SetStyleConstants(StyleConstants styles)
		{
			styleConstants = styles;
			labelFont = styleConstants.GetSmallTextFont();
		}

		public override Dimension GetPreferredSize()
		{
			Dimension d = base.GetPreferredSize();
			if (d.width < 100)
			{
				Graphics g = this.GetGraphics();
				g.SetFont(labelFont);
				FontMetrics fm = g.GetFontMetrics();
				// Though named h, this is the width: the 10-pixel margin plus 19 icons of 11
				// pixels (iconSize plus padding) gives 219, then the label width plus 5. The
				// height is fixed at 16.
				int h = 10 + 19 * (iconSize + padding);
				h += fm.StringWidth(Strings.GetString("CustomColors.custom")) + 5;
				this.SetPreferredSize(new Dimension(h, 16));
			}
			return base.GetPreferredSize();
		}

		public override void Paint(Graphics g)
		{
			// draw the images, predrawn in memory
			int k = 10;
			string custom = Strings.GetString("CustomColors.custom");
			if (imageBuffer == null)
			{
				imageBuffer = CreateImage(GetSize().width, GetSize().height);
				Graphics ig = imageBuffer.GetGraphics();
				// prepare the background
				ig.SetColor(new Color(netControl.FindForm().BackColor));
				ig.FillRect(0, 0, GetSize().width, GetSize().height);
				// set colors
				for (int j = 0; j < colorPalette.Length; j++)
				{
					ig.SetColor(colorPalette[j]);
					ig.FillRect(k, 5, iconSize, iconSize);
					ig.SetColor(Color.black);
					ig.DrawRect(k, 5, iconSize, iconSize);
					k += iconSize + padding;
				} // for
				// set the custom color text
				if (labelFont == null)
					labelFont = StyleConstants.smallTextFont;
				ig.SetFont(labelFont);
				ig.DrawString(custom, k + 1, iconSize + 5);
				FontMetrics fm = ig.GetFontMetrics();
				int length = fm.StringWidth(custom);
				ig.DrawRect(k, 5, length + 2, iconSize);
				this.textRect = new Rectangle(k - 2, 3, length + 4, iconSize + 4);
			} // if
			g.DrawImage(imageBuffer, 0, 0, this);
			// draw the frame
			k = 10 + (iconSize + padding) * selectedIndex - 2;
			g.SetColor(Color.black);
			if (selectedIndex < colorPalette.Length)
			{
				g.DrawRect(k, 3, iconSize + 4, iconSize + 4);
				g.DrawRect(k + 1, 4, iconSize + 2, iconSize + 2);
			}
			else
			{
				g.DrawRect(textRect.x, textRect.y, textRect.width, textRect.height);
			}
		}

		public void SetColorPalette(Color[] palette)
		{
			this.colorPalette = palette;
			this.imageBuffer = null;
			Repaint();
		}

		public void SetSelectedIndex(int index)
		{
			if (index < 0)
				selectedIndex = 100;
			else
				selectedIndex = index;
		}

		public virtual void MouseClicked(MouseEvent arg0)
		{ }

		public virtual void MouseEntered(MouseEvent arg0)
		{ }

		public virtual void MouseExited(MouseEvent arg0)
		{ }

		public virtual void MousePressed(MouseEvent e)
		{
			int width = (iconSize + padding) * colorPalette.Length;
			int mouseX = e.GetX() - 10;
			int previousIndex = selectedIndex;
			// This amounts to mouseX / 11 truncated. With 19 colours, x = 43 gives 33 / 209 * 19 =
			// 3. A press left of the first icon gives a small negative fraction that truncates to
			// 0. A press on the label gives an index at or past the palette length.
			selectedIndex = (int)(((float)mouseX / ((float)width)) * colorPalette.Length);
			Repaint();
			if (selectedIndex >= colorPalette.Length)
			{
				// previousIndex holds the selection from before the click, so the dialog opens on
				// that colour.
				LaunchCustomColorDialog(previousIndex);
			}
			else
			{
				if (indicator != null)
				{
					if (!dnColor)
						indicator.SetColor(colorPalette[selectedIndex]);
					else
						indicator.SetDownColor(colorPalette[selectedIndex]);
				} // if
			} // if
			if (chart != null)
				chart.RedrawChart();
			if (actionListener != null)
				actionListener.ActionPerformed(null);
		}

		/* Custom colors launches a full color picker dialog box and allows
		* the user to select his/her color.
		*/
		private void LaunchCustomColorDialog(int index)
		{
			if (customColorPicker == null)
				customColorPicker = new ColorPickerDialog(styleConstants);
			customColorPicker.SetValues(this);
			// A custom selection has no palette entry, so the dialog then starts from the first
			// palette colour.
			if (index < colorPalette.Length)
				customColorPicker.SetColor(colorPalette[index]);
			else
				customColorPicker.SetColor(colorPalette[0]);
			customColorPicker.SetLocation(this.GetLocationOnScreen().x, this.GetLocationOnScreen().y);
			customColorPicker.Show();
		}

		public int GetSelectedIndex()
		{
			return selectedIndex;
		}

		public void SetCurrentColor(Color c)
		{
			nonIndexColor = c;
		}

		public Color GetCurrentColor()
		{
			// An index beyond the palette, such as 100, throws here and falls back to
			// nonIndexColor.
			try
			{
				return colorPalette[selectedIndex];
			}
			catch (Exception)
			{
				return nonIndexColor;
			}
		}

		// necessary for MouseListener
		public virtual void MouseReleased(MouseEvent arg0)
		{ }

	} // ColorIndexPicker

}
