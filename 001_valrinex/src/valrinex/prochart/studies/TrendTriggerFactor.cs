/*
 * Trend Trigger Factor from ungapped highs and lows. Buying power is the current highest high
 * minus the lowest low from length bars earlier. Selling power is the highest high from length
 * bars earlier minus the current lowest low. TTF = 100 * (BP - SP) / (0.5 * (BP + SP)), for
 * example BP 12 and SP 4 give 100. The axis is fixed at plus or minus 200 with lines at plus or
 * minus 100. Draw recalculates when flagged, then marks with arrows each bar where TTF comes back
 * inside the 100 band.
 */
namespace valrinex.prochart.studies {
	using GeometryTransform = valrinex.prochart.chart.GeometryTransform;
	using Color = net.awt.Color;
	using Graphics = net.awt.Graphics;
	using Point = net.awt.Point;
	
	/// <summary>
	/// TrendTriggerFactory.java
	/// Documented at: http://www.stockcharts.com/education/IndicatorAnalysis/indy_TrendTriggerFactor.html
	/// </summary>
	public class TrendTriggerFactor:Oscillator {
		internal int length = 15;
		/// <summary>
		/// Keeps the last full-length TTF series for Draw to scan.
		/// </summary>
		internal double[] displayValues = null;
		
		override protected internal void InitializeIndicators() {
			SetDefaultName(defaultName);
			AddIndicator(indicatorNames[0]);
			
			HorizontalLine[] hz = new HorizontalLine[]{new HorizontalLine(this, indicatorNames[1], 100, Color.red), new HorizontalLine(this, indicatorNames[2], -100, Color.red)};
			for (int i = 0;i < hz.Length;i++) {
				AddIndicator(hz[i]);
			}
			
			AddProperty(propertyNames[0], 15);
		}
		
		public override void SetLocalParams(System.String s) {
			length = GetIntegerProperty(propertyNames[0]);
		}
		
		public override void  Calculate() {
			double[] highs = dataHandler.GetUnGappedHighs();
			double[] lows = dataHandler.GetUnGappedLows();
			
			double[] highestHighs = HighestHighs(highs, length);
			double[] lowestLows = LowestLows(lows, length);
			
			double[] buyingPower = BuyingPower(highestHighs, lowestLows, length);
			double[] sellingPower = SellingPower(highestHighs, lowestLows, length);
			
			double[] ttf = new double[sellingPower.Length];
			
			// For bars length to 2 * length - 1, the earlier-window terms read the zero entries
			// that HighestHighs and LowestLows leave below length.
			for (int i = length;i < buyingPower.Length;i++) {
				try {
					if (buyingPower[i] + sellingPower[i] == 0)
						throw new System.DivideByZeroException();
					ttf[i] = ((buyingPower[i] - sellingPower[i]) / (0.5 * (buyingPower[i] + sellingPower[i]))) * 100;
				}
				catch (System.Exception ex) {
					ttf[i] = System.Double.NegativeInfinity;
				}
			}
			
			SetIndicatorValues(indicatorNames[0], ttf);
			displayValues = ttf;
			// Fixed range, so the plus and minus 100 lines always stay on screen.
			axisLow = - 200;
			axisHigh = 200;
		}
		
		/// <summary>
		/// Fills bars from length onward through Utilities.HighestHigh; earlier entries stay 0.
		/// LowestLows below does the same with Utilities.LowestLow.
		/// </summary>
		protected internal double[] HighestHighs(double[] vals, int length)
		{
			double[] highestHighs = new double[vals.Length];
			for (int i = length; i < vals.Length; i++)
				highestHighs[i] = Utilities.HighestHigh(vals, length, i);
			return highestHighs;
		}
		
		protected internal double[] LowestLows(double[] vals, int length)
		{
			double[] lowestLows = new double[vals.Length];
			for (int i = length; i < vals.Length; i++)
				lowestLows[i] = Utilities.LowestLow(vals, length, i);
			return lowestLows;
		}
		
		/// <summary>
		/// Pairs the current highest high with the lowest low length bars back, so i - length is
		/// never negative.
		/// </summary>
		protected internal double[] BuyingPower(double[] highestHighs, double[] lowestLows, int length)
		{
			double[] buyPower = new double[highestHighs.Length];
			for (int i = length; i < highestHighs.Length; i++)
				buyPower[i] = highestHighs[i] - lowestLows[i - length];
			return buyPower;
		}
		
		/// <summary>
		/// Pairs the highest high length bars back with the current lowest low.
		/// </summary>
		protected internal double[] SellingPower(double[] highestHighs, double[] lowestLows, int length)
		{
			double[] sellPower = new double[highestHighs.Length];
			for (int i = length; i < highestHighs.Length; i++)
				sellPower[i] = highestHighs[i - length] - lowestLows[i];
			return sellPower;
		}
		
		public override int GetPreBars()
		{
			// Needs nothing else but it would be better to make sure there are enough bars to 
			// show all the ones that would be needed. ie. 14 day SMA starting with 30 bars returns 
			// only 16 bars and looks very messed up. If there are extra bars to be shown, why not show
			// them?
			return length * 2;
		}
		public override void  Draw(Graphics g)
		{
			// Yes, we're cheating a bit here. Oscillator calls a Calculate() in Graph
			// which does not execute the calcuation if the indicators already exist.
			// If there is a property change, the calculation does not get updated.
			//
			// We need to force a calculation and update calculation here.
			if (needsRecalc)
			{
				Calculate();
				CalculateMetaIndicators();
			}
			
			// The base class draws the indicator lines first, so the arrows are painted over them.
			base.Draw(g);
			
			GeometryTransform transform = GetTransform();
			// displayValues covers every bar, including pre-bars, so each x position is shifted
			// left by dataHandler.GetPreBars(). Arrows are anchored at TTF value 0.
			double[] values = displayValues;
			
			// Line style -1 and width 2 apply to all arrows drawn in the loop.
			gc.SetLineStyle(valrinex.prochart.chart.Gc.LINE_SOLID);
			gc.SetLineWidth(2);
			for (int i = 1; i < values.Length; i++)
			{
				// A drop from above 100 to 100 or below draws a red arrow. Its shaft runs 12 units
				// toward larger y, and its two head strokes end 4 units either side of the tip.
				if (values[i - 1] > 100 && values[i] <= 100)
				{
					gc.SetLineColor(Color.red);
					Point pointY = transform.Point(i - dataHandler.GetPreBars(), 0);
					Point maxPoint = new Point(pointY.x, pointY.y + 12);
					gc.DrawLine(g, pointY.x, pointY.y, maxPoint.x, maxPoint.y);
					gc.DrawLine(g, pointY.x, pointY.y, pointY.x - 4, pointY.y + 4);
					gc.DrawLine(g, pointY.x, pointY.y, maxPoint.x + 4, pointY.y + 4);
				}
				else if (values[i - 1] < -100 && values[i] >= -100)
				{
					gc.SetLineColor(Color.green);
					Point pointY = transform.Point(i - dataHandler.GetPreBars(), 0);
					Point minPoint = new Point(pointY.x, pointY.y - 12);
					gc.DrawLine(g, pointY.x, pointY.y, minPoint.x, minPoint.y);
					gc.DrawLine(g, pointY.x, pointY.y, pointY.x - 4, pointY.y - 4);
					gc.DrawLine(g, pointY.x, pointY.y, minPoint.x + 4, pointY.y - 4);
				}
			}
		}
	}
}
