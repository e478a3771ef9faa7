/*
 * Draws a semi-transparent tooltip box with an item's description, where '|' separates lines and
 * rating lines are drawn as rows of star images. Draw measures the text with GetDimension and
 * places the box so its bottom-right corner lands on the given point. It then paints the
 * background, the border and each line in turn.
 */
using System;
using ILOG.J2CsMapping;
using ILOG.J2CsMapping.Util;
using net.awt;
using net.awt.image;
using valrinex.prochart.ui;
namespace valrinex.prochart
{
	
	public class Tooltip
	{
		internal Pickable currentItem = null;
		internal string descriptionString = null;
		internal Dimension dimension = null;
		internal Color color = new Color(255, 255, 255, 100);
		internal Image starImage = PChart.GetImage(typeof(valrinex.prochart.ChartPanel), "star.gif");
		internal Image grayStarImage = PChart.GetImage(typeof(valrinex.prochart.ChartPanel), "gray_star.gif");
		
		/// <summary>	Draws the tooltip for the given pickable item.
		/// 
		/// </summary>
		/// <param name="item">the item whose description is shown
		/// 
		/// </param>
		/// <param name="p">the point where the bottom right corner of the tooltip is to be 
		/// set.
		/// 
		/// </param>
		/// <param name="g">the graphics context to use
		/// 
		/// </param>
		/// <param name="styleConstants">the StyleConstants for font, colors etc
		/// 
		/// 
		/// </param>
		public void  Draw(Pickable item, Point p, Graphics g, StyleConstants styleConstants)
		{
			if (p == null || item == null)
				return ;
			
			// The point is copied so that shifting it below does not move the caller's Point.
			p = new Point(p.x, p.y);
			
			g.SetFont(styleConstants.GetSmallTextFont());
			
			descriptionString = item.GetDescription();
			currentItem = item;
			dimension = GetDimension(g);
			
			// Shifting by the box size puts the bottom-right corner at p, and clamping at 0 keeps
			// the box from going past the top and left; for example, p=(50,30) with a 120×40 box
			// gives (0,0).
			p.y = System.Math.Max(0, p.y - dimension.height);
			p.x = System.Math.Max(0, p.x - dimension.width);
			
			color = styleConstants.textBackgroundColor;
			color = new Color(color.GetRed(), color.GetGreen(), color.GetBlue(), 190);
			
			g.SetColor(color);
			g.FillRect(p.x, p.y, dimension.width, dimension.height);
			
			g.SetColor(styleConstants.textColor);
			g.DrawRect(p.x, p.y, dimension.width, dimension.height);
			
			FontMetrics fontMetrics = g.GetFontMetrics();
			int fontHeight = fontMetrics.GetMaxAscent() + 2;
			
			StringTokenizer stringTokenizer = new StringTokenizer(descriptionString, "|");
			
			int h = fontHeight;
			while (stringTokenizer.HasMoreTokens())
			{
				string current = stringTokenizer.NextToken();
				// A line containing '*' or "xx" is a rating, and each of its characters becomes
				// one star: '*' coloured, anything else gray. For example, "***xx" draws three
				// coloured and two gray stars.
				if (current.IndexOf("*") != (- 1) || current.IndexOf("xx") != (- 1))
				{
					int width = starImage.GetWidth(null);
					int height = starImage.GetHeight(null);
					for (int i = 0; i < current.Length; i++)
					{
						if (current[i] == '*')
							g.DrawImage(starImage, p.x + (width + 2) * i + 3, p.y + h - height + 1, null);
						else
							g.DrawImage(grayStarImage, p.x + (width + 2) * i + 3, p.y + h - height + 1, null);
					}
					// Rating rows advance by the star image's height rather than the font height.
					h += height;
				}
				else
				{
					g.DrawString(current, p.x + 3, p.y + h);
					h += fontHeight;
				}
			}
		}
		
		private Dimension GetDimension(Graphics g)
		{
			StringTokenizer stringTokenizer = new StringTokenizer(descriptionString, "|");
			FontMetrics fontMetrics = g.GetFontMetrics();
			int maxheight = 0;
			int maxwidth = 0;
			int fontHeight = fontMetrics.GetMaxAscent() + 2;
			int h = fontHeight;
			while (stringTokenizer.HasMoreTokens())
			{
				string current = stringTokenizer.NextToken();
				// Rating lines are recognised and laid out as in Draw, one star per character. The
				// height follows the lowest line drawn, and the box gets 6 pixels of width and 2 of
				// height as padding.
				if (current.IndexOf("*") != (- 1) || current.IndexOf("xx") != (- 1))
				{
					maxwidth = System.Math.Max(maxwidth, (starImage.GetWidth(null) + 2) * current.Length - 2);
					maxheight = System.Math.Max(maxheight, h + 1);
					h += starImage.GetHeight(null);
				}
				else
				{
					maxwidth = System.Math.Max(maxwidth, fontMetrics.StringWidth(current));
					maxheight = System.Math.Max(maxheight, h);
					h += fontHeight;
				}
			}
			
			return new Dimension(maxwidth + 6, maxheight + 2);
		}
	}
}
