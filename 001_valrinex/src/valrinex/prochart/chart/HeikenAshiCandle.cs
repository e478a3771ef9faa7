/*
 * Replaces the bar arrays with Heiken Ashi values before the base candlestick drawing runs, then
 * sets both the fill and line colors to the fill color found on entry. Each close is the mean of
 * the bar's open, high, low and close, and each open is the mean of the previous computed open and
 * close. Highs and lows are widened to cover both.
 */
using System;
using net.awt;
using ILOG.J2CsMapping.NamedParameters;


namespace valrinex.prochart.chart
{
	/// <summary> 
	/// Heiken Ashi Candles - an alternative way of plotting, smoothing and discarding noise
	/// </summary>
	public class HeikenAshiCandle:Candlestick
	{

		private net.awt.Color saveColor = null;
		
		/// <summary> Constructs a HeikenAshiCandle graphics object.</summary>
		public HeikenAshiCandle(DataHandler dh, Axis xAxis, Axis yAxis, Plotarea plotarea):base(dh, xAxis, yAxis, plotarea)
		{
		}
		
		/// <summary> Creates Heiken Ashi graphics based upon current highlo dataset and writes them to the
		/// supplied graphics context.
		/// </summary>
		public override void  Draw(net.awt.Graphics g)
		{
			saveColor = gc.GetFillColor();
			
			double[] c = dataHandler.GetTrimmedClosePrices();
			double[] l = dataHandler.GetTrimmedLows();
			double[] o = dataHandler.GetTrimmedOpens();
			double[] h = dataHandler.GetTrimmedHighs();
			
			prices = new double[c.Length];
			lows = new double[c.Length];
			highs = new double[c.Length];
			opens = new double[c.Length];
			
			// The first bar keeps its raw values, so the trimmed series must hold at least one
			// bar.
			prices[0] = c[0];
			lows[0] = l[0];
			highs[0] = h[0];
			opens[0] = o[0];
			
			for (int i = 1; i < prices.Length; i++)
			{
				// A bar missing any of its prices (NegativeInfinity) stays missing in all four
				// arrays.
				if (c[i] == System.Double.NegativeInfinity || o[i] == System.Double.NegativeInfinity || h[i] == System.Double.NegativeInfinity || l[i] == System.Double.NegativeInfinity)
				{
					prices[i] = System.Double.NegativeInfinity;
					opens[i] = System.Double.NegativeInfinity;
					highs[i] = System.Double.NegativeInfinity;
					lows[i] = System.Double.NegativeInfinity;
				}
				else
				{
					// For open 8, high 11, low 7 and close 10, the close becomes 9.
					prices[i] = (c[i] + o[i] + l[i] + h[i]) / 4;
					// After a gap, the open comes from the latest earlier complete bar, or from
					// the raw open if there is none.
					if (opens[i - 1] == System.Double.NegativeInfinity || prices[i - 1] == System.Double.NegativeInfinity)
					{
						int index = i - 2;
						while (index >= 0 && (opens[index] == System.Double.NegativeInfinity || prices[index] == System.Double.NegativeInfinity))
							index--;
						if (index >= 0)
							opens[i] = (opens[index] + prices[index]) / 2;
						else
							opens[i] = o[i];
					}
					else
					{
						opens[i] = (opens[i - 1] + prices[i - 1]) / 2;
					}
					highs[i] = System.Math.Max(h[i], prices[i]);
					highs[i] = System.Math.Max(highs[i], opens[i]);
					lows[i] = System.Math.Min(l[i], prices[i]);
					lows[i] = System.Math.Min(lows[i], opens[i]);
				}
			}
			
			DrawBars(g);

			gc.SetFillColor(saveColor);
			gc.SetLineColor(saveColor);
		}
	}
}
