/*
 * Draws one vertical stick or bar per index, from y zero up to the selected value. Draw chooses
 * the series from drawItem: volumes, closes, opens, highs, lows, or the average of high, low and
 * close. It then resets previousValue and lets the base SimpleBar loop call DoBar for each index,
 * restoring colors afterward. DoBar skips indexes past the array or holding negative infinity,
 * colors each stick against the previous value, and draws a line when offset is zero or a filled
 * rectangle otherwise.
 */
using System;
using Graphics=net.awt.Graphics;
using Point=net.awt.Point;
using DConstants=valrinex.prochart.chart.DataHandler_Constants;
namespace valrinex.prochart.chart
{
	/// <summary>
	/// Stick draws its data in a series of vertical lines from zero
	/// up to the data points up Y-Axis.
	/// </summary>
	public class Stick : SimpleBar
	{
		internal double[] yVals;
		private net.awt.Color saveColor = null;
		/// <summary>
		/// Zero means no previous value is known, so DoBar reloads the prior element; a genuine
		/// value of zero triggers the same reload.
		/// </summary>
		private double previousValue = 0;
		/* @pre.notnull(d, xAx, yAx, p);
		*/
		public Stick(DataHandler d, Axis xAx, Axis yAx, Plotarea p):base(d, xAx, yAx, p)
		{
			
		}
		
		/// <summary>
		/// Actually performs the drawing of each bar in the data.
		/// </summary>
		/* @pre.notnull(g);
		*/
		protected internal override void DoBar(Graphics g, int whichBar)
		{
			double midpoint = whichBar;
			double y1, y2;
			double yVal = 0;
			if (useUpDownColors && offset > 1 && outlineBars)
			{
				gc.outlineFills = true;
				gc.lineColor = styleConstants.priceColor;
			}
			else
			{
				gc.outlineFills = false;
			}
			
			midpoint = whichBar;
			y1 = 0;
			if (whichBar < yVals.Length) 
				yVal = yVals[whichBar];
			else
				return;
			if (yVal == Double.NegativeInfinity)
				return ;
			if (useUpDownColors)
			{
				// Example: at bar 5 with previousValue 0, yVals[4] is loaded; if it is 12 and the
				// current value is 10, the down color is used.
				if (previousValue == (double) 0 && whichBar > 0)
					previousValue = yVals[whichBar - 1];
				// Equal values get the up color.
				if (previousValue > yVal)
				{
					gc.SetFillColor(styleConstants.downColor);
				}
				else
				{
					gc.SetFillColor(styleConstants.upColor);
				}
				previousValue = yVal;
			}
			// y2 is an x position equal to midpoint, so the stick is vertical.
			y2 = midpoint;
			if (offset == 0)
			{
				Point p1 = dataXfm.Point(midpoint, y1);
				Point p2 = dataXfm.Point(y2, yVal);
				gc.DrawLine(g, p1, p2);
			}
			else
			{
				Point p1 = dataXfm.Point(midpoint, y1);
				Point p2 = dataXfm.Point(y2, yVal);
				// The rectangle spans from x minus offset to x plus offset, so an offset of 3
				// makes a bar 6 pixels wide.
				p1.Translate((int) - offset, 0);
				p2.Translate((int)offset, 0);
				gc.FillRect(g, p1, p2);
			}
		}

        public override void Draw(Graphics g)
        {
            // A drawItem outside these cases leaves yVals as it was after the previous Draw.
            switch (drawItem)
            {
                case DConstants.VOLUMES_DI:
                    yVals = dataHandler.GetTrimmedVolumes();
                    break;
                case DConstants.PRICE_DI:
                    yVals = dataHandler.GetTrimmedClosePrices();
                    break;
                case DConstants.OPENS_DI:
                    yVals = dataHandler.GetTrimmedOpens();
                    break;
                case DConstants.HIGHS_DI:
                    yVals = dataHandler.GetTrimmedHighs();
                    break;
                case DConstants.LOWS_DI:
                    yVals = dataHandler.GetTrimmedLows();
                    break;
                case DConstants.MEDIAN_DI:
                    double[] highs = dataHandler.GetTrimmedHighs();
                    double[] lows = dataHandler.GetTrimmedLows();
                    double[] closes = dataHandler.GetTrimmedClosePrices();
                    yVals = new double[highs.Length];
                    for (int i = 0; i < yVals.Length; i++)
                    {
                        // Example: high 12, low 8 and close 10 give 10.0. The high, low and close
                        // arrays must be at least as long as the highs.
                        yVals[i] = (highs[i] + lows[i] + closes[i]) / 3.0;
                    }
                    break;
            }
			net.awt.Color saveLineColor = gc.lineColor;
			if (useUpDownColors)
			{
				saveColor = gc.GetFillColor();
                previousValue = (double)0;
			}
			
			base.Draw(g);
			
			if (useUpDownColors)
			{
				gc.SetLineColor(saveLineColor);
				gc.SetFillColor(saveColor);
			}
		}
	}
}
