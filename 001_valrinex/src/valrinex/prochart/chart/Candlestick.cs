/*
 * Draws each bar as a candlestick: a wick from low to high and a body between open and close. Draw
 * loads the trimmed arrays, saves the fill color, runs the base SimpleBar loop through DrawBars,
 * and then restores fill and line to that color. DoBar resets the fill to the price color, decides
 * whether bodies are outlined and picks up or down colors. It then draws a falling bar as one wick
 * plus a filled body. Any other bar gets separate upper and lower wicks and either a filled body,
 * a hollow rectangle or a center line. Index and cast exceptions silently skip the bar.
 */
using System;
using Graphics=net.awt.Graphics;
using Point=net.awt.Point;
namespace valrinex.prochart.chart
{
	/// <summary>
	/// Candlestick produces a plot of data in a DataHandler in a Candlestick format.
	/// </summary>
	public class Candlestick : SimpleBar
	{
		internal int numberOfPoints = 0;
		private net.awt.Color saveColor = null;
		/// <summary>
		/// Overwritten in the constructor from the OutlineCandles resource string, which must read
		/// exactly "true" to enable outlines.
		/// </summary>
		internal bool outlineCandles = true;
		/// <summary>
		/// Constructs a Candlestick from the incoming parameters.  Used mainly by scaling methods.
		/// </summary>
		/* @pre.notnull(dh, xAxis, yAxis, plotarea);
		 *
		 */
		public Candlestick(DataHandler dh, Axis xAxis, Axis yAxis, Plotarea plotarea):base(dh, xAxis, yAxis, plotarea)
		{
			if (Strings.GetString("OutlineCandles").Equals("true"))
			{
				outlineCandles = true;
			}
			else
			{
				outlineCandles = false;
			}
		}
		/// <summary>
		/// Actually draws each candlestick.  Since a candlestick is composed of several lines, the draw methods
		/// are specialized to draw a composite instead of just a line.
		/// </summary>
		/* @pre.notnull(g);
		*/
		protected internal override void DoBar(Graphics g, int whichBar)
		{
			gc.fillColor = styleConstants.priceColor;
			// Outlines need up and down coloring, an offset over 1 and the outline setting; the
			// outline uses the price color while the fill shows direction.
			if (useUpDownColors && offset > 1 && outlineCandles)
			{
				gc.outlineFills = true;
				gc.lineColor = styleConstants.priceColor;
			}
			else
			{
				gc.outlineFills = false;
			}
			try
			{
				double timeIndex, highPrice, lowPrice, openPrice, closePrice;
				highPrice = (highs)[whichBar];
				lowPrice = (lows)[whichBar];
				openPrice = (opens)[whichBar];
				// A negative infinity open or close skips the whole candle.
				if (openPrice == Double.NegativeInfinity)
					return ;
				closePrice = (prices)[whichBar];
				if (closePrice==Double.NegativeInfinity)
					return;
				if (useUpDownColors == true)
				{
					if (closePrice < openPrice)
					{
						gc.SetFillColor(styleConstants.downColor);
						// With outlines on, the line keeps the price color and only the fill shows
						// direction.
						if (!gc.outlineFills)
							gc.SetLineColor(styleConstants.downColor);
					}
					else if (closePrice > openPrice)
					{
						gc.SetFillColor(styleConstants.upColor);
						if (!gc.outlineFills)
							gc.SetLineColor(styleConstants.upColor);
					}
					else
					{
						// When open equals close, only the line color is set, and the fill keeps
						// the price color set at the top.
						gc.SetLineColor(styleConstants.priceColor);
					}
				}
				// Open above close is a falling bar, whose body spans from the close up to the
				// open.
				if (openPrice>closePrice)
				{
					timeIndex = whichBar;
					double lowY, highY;
					Point p1, p2;
					lowY = lowPrice;
					highY = highPrice;
					double midpoint = timeIndex;
					p1 = dataXfm.Point(timeIndex, lowY);
					p2 = dataXfm.Point(midpoint, highY);
					// Pixel y grows downward, so the wick is stretched one pixel above the high
					// and one below the low.
					p2.y -= 1;
					p1.y += 1;
					gc.DrawLine(g, p1, p2);
					lowY = openPrice;
					highY = closePrice;
					p1 = dataXfm.Point(timeIndex, lowY);
					p2 = dataXfm.Point(midpoint, highY);
					// Half-widths under 1 are raised to 1; with offset 0.4 the body runs from x-1
					// to x+2.
					double xoffset = offset;
					if (xoffset < 1)
						xoffset = 1;
					p1.Translate((int) - xoffset, 0);
					p2.Translate((int) (xoffset+1), 0);
					// A body of zero height is given one pixel.
					if (Math.Abs(p2.y - p1.y) < 1)
					{
						p2.y += 1;
					}
					// With 2 pixels or less per bar, only the wick is drawn.
					if (spacePerBar > 2)
					{
						gc.FillRect(g, p1, p2);
					}
				}
				else
				{
					timeIndex = whichBar;
					double lowY, highY;
					Point p1, p2;
					// The close is the top of the body here, so the upper wick runs from close to
					// high and is skipped when they are equal; the lower wick is likewise skipped
					// when open equals low.
					lowY = closePrice;
					highY = highPrice;
					double midpoint = timeIndex;
					p1 = dataXfm.Point(timeIndex, lowY);
					p1.y+=1;
					p2 = dataXfm.Point(midpoint, highY);
					p2.y-=1;
					if (closePrice != highPrice)
						gc.DrawLine(g, p1, p2);
					lowY = openPrice;
					highY = lowPrice;
					if (openPrice != lowPrice)
					{
						p1 = dataXfm.Point(timeIndex, lowY);
						p2 = dataXfm.Point(midpoint, highY);
						gc.DrawLine(g, p1, p2);
					}
					lowY = openPrice;
					highY = closePrice;
					p1 = dataXfm.Point(timeIndex, lowY);
					p2 = dataXfm.Point(midpoint, highY);
					double xoffset = offset;
					if (xoffset < 1)
						xoffset = 1;
					p1.Translate((int) - xoffset, 0);
					p2.Translate((int)xoffset, 0);
					// An open equal to the close draws a single horizontal line in the price color
					// and ends the bar.
					if(openPrice == closePrice)
					{
						gc.lineColor = styleConstants.priceColor;
						gc.DrawLine(g, p1.x, p1.y, p2.x, p1.y);
						return;
					}
					if (useUpDownColors)
					{
						if (Math.Abs(p2.y - p1.y) < 1)
						{
							p2.y += 1;
						}
						// A body exactly 2 pixels wide is widened to 3. With offset 1, the edges
						// at x-1 and x+1 become x-1 and x+2.
						if (p2.x - p1.x == 2)
						{
							p2.x += 1;
						}
						if (spacePerBar > 2)
						{
							gc.FillRect(g, p1, p2);
						}
						else
						{
							// Narrow bars are reduced to a vertical line at the body's center.
							gc.DrawLine(g, (p1.x + p2.x) / 2, p1.y, (p1.x + p2.x) / 2, p2.y);
						}
					}
					else
					{
						// Without up and down coloring, a rising body is drawn hollow from four
						// lines.
						if (spacePerBar > 2)
						{
							gc.DrawLine(g, p1.x, p1.y, p1.x, p2.y);
							gc.DrawLine(g, p1.x, p2.y, p2.x, p2.y);
							gc.DrawLine(g, p2.x, p2.y, p2.x, p1.y);
							gc.DrawLine(g, p2.x, p1.y, p1.x, p1.y);
						}
						else
						{
							gc.DrawLine(g, (p1.x + p2.x) / 2, p1.y, (p1.x + p2.x) / 2, p2.y);
						}
					}
				}
			}
			catch (System.IndexOutOfRangeException)
			{
			}
			catch (System.InvalidCastException)
			{
			}
		}
		
		public override void  Draw(Graphics g)
		{
			saveColor = gc.GetFillColor();
			prices = dataHandler.GetTrimmedClosePrices();
			lows = dataHandler.GetTrimmedLows();
			opens = dataHandler.GetTrimmedOpens();
			highs = dataHandler.GetTrimmedHighs();
			
			// tell the superclass to configure style constants
			DrawBars(g);
			gc.SetFillColor(saveColor);
			gc.SetLineColor(saveColor);
		}
		
		protected internal void DrawBars(Graphics g)
		{
			base.Draw(g);
		}
	}
}
