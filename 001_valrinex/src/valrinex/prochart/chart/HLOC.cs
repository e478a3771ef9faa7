/*
 * Draws each bar as a vertical line from low to high, with a close tick to the right and an open
 * tick to the left. Draw loads the trimmed high, low, open and close arrays and saves the fill
 * and line colors when up and down coloring is on. The base SimpleBar then calls DoBar for each index, and
 * the saved colors are restored afterward. DoBar skips bars that have no open or close and picks the
 * bar's color by comparing close with open.
 */
using System;
using Graphics=net.awt.Graphics;
using Point=net.awt.Point;
namespace valrinex.prochart.chart
{
	/// <summary>
	/// HLOC draws the data in the DataHandler with the High/Low/Open/Close data format.
	/// </summary>
	public class HLOC : valrinex.prochart.chart.SimpleBar
	{
		/// <summary>
		/// Refreshed with the display count on every Draw.
		/// </summary>
		internal int numberOfPoints = 0;
		private net.awt.Color saveColor = null;
		
		/// <summary>
		/// Constructs an HLOC with the specified info.  Called by scaling method.
		/// </summary>
		/* @pre.notnull(d, xAx, yAx, subplot);
		 *
		 */
		public HLOC(DataHandler d, Axis xAx, Axis yAx, Plotarea subplot):base(d, xAx, yAx, subplot)
		{
		}
		
		/// <summary> Actually performs the drawing of each bar. </summary>
		protected internal override void DoBar(Graphics g, int whichBar)
		{
			double timeIndex, lowPrice, highPrice, closePrice, openPrice, e;
			Point p1, p2;
			// Any exception while reading the arrays, such as an index past their end, skips that
			// bar.
			try
			{
				timeIndex = whichBar;
				lowPrice = (lows)[whichBar];
				highPrice = (highs)[whichBar];
				closePrice =(prices)[whichBar];
				openPrice =(opens)[whichBar];
				// A negative infinity open or close skips the bar entirely, including its high-low
				// line.
				if (closePrice == Double.NegativeInfinity || openPrice == Double.NegativeInfinity)
					return;
				// e equals timeIndex, so the high-low line is vertical.
				e = timeIndex;
				if (useUpDownColors)
				{
					// Example: with open 10, a close of 9 uses the down color, 11 the up color and
					// 10 the neutral price color.
					if (closePrice < openPrice)
					{
						gc.SetFillColor(styleConstants.downColor);
						gc.SetLineColor(styleConstants.downColor);
					}
					else if (closePrice > openPrice)
					{
						gc.SetFillColor(styleConstants.upColor);
						gc.SetLineColor(styleConstants.upColor);
					}
					else
					{
						gc.SetFillColor(styleConstants.priceColor);
						gc.SetLineColor(styleConstants.priceColor);
					}
				}
			}
			catch (System.Exception)
			{
				return ;
			}
			gc.DrawLine(g, dataXfm.Point(timeIndex, lowPrice), dataXfm.Point(e, highPrice));
			// The ticks are drawn when there is more than 2 pixels of space per bar, or when open
			// equals close, so a flat bar still shows; offset sets their length.
			if (closePrice == openPrice || spacePerBar > 2)
			{
				p1 = dataXfm.Point(timeIndex, closePrice);
				p2 = new Point(p1.x + offset, p1.y);
				gc.DrawLine(g, p1, p2);
				
				p1 = dataXfm.Point(timeIndex, openPrice);
				p2 = new Point(p1.x - offset, p1.y);
				gc.DrawLine(g, p1, p2);
			}
		}
		
		public override void  Draw(Graphics g)
		{
			highs = dataHandler.GetTrimmedHighs();
			lows = dataHandler.GetTrimmedLows();
			opens = dataHandler.GetTrimmedOpens();
			prices = dataHandler.GetTrimmedClosePrices();
			net.awt.Color saveLineColor = null;
			if (useUpDownColors)
			{
				// The fill and line colors are saved, and each is restored afterward.
				saveColor = gc.GetFillColor();
				saveLineColor = gc.GetLineColor();
			}
			numberOfPoints = dataHandler.GetDisplayCount();
			
			base.Draw(g);
			
			if (useUpDownColors)
			{
				gc.SetLineColor(saveLineColor);
				gc.SetFillColor(saveColor);
			}
		}
	}
}
