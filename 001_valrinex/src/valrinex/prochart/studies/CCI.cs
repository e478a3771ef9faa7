/*
 * Commodity Channel Index built on high + low + price per bar, without dividing by 3; the factor
 * cancels in the ratio. For each bar, the mean and the mean absolute deviation of that sum over
 * length bars give (sum - mean) / (0.015 * deviation). A simple average of the result over
 * avgLength forms the second line, and horizontal lines mark 100, 0 and -100.
 */
namespace valrinex.prochart.studies {
	using System;
	using Color = net.awt.Color;
	
	/// <summary> CCI.java
	/// 
	/// created: Fri May 31 15:08:11 2002
	/// </summary>
	
	public class CCI:Oscillator {
		internal int length = 5;
		internal int avgLength = 2;
		
		override protected internal void InitializeIndicators() {
			SetDefaultName(defaultName);
			AddIndicator(indicatorNames[0]);
			AddIndicator(indicatorNames[1], Indicator.LINE);
			Indicator[] ind = new Indicator[]{new HorizontalLine(this, indicatorNames[2], 100, Color.black), new HorizontalLine(this, indicatorNames[4], 0, Color.black), new HorizontalLine(this, indicatorNames[3], - 100, Color.black)};
			
			for (int i = 0; i < ind.Length; i++) {
				AddIndicator(ind[i]);
			}
			
			AddProperty(propertyNames[0], 5);
			AddProperty(propertyNames[1], 2);
		}
		
		public override void SetLocalParams(System.String s) {
			length = GetIntegerProperty(propertyNames[0]);
			avgLength = GetIntegerProperty(propertyNames[1]);
		}
		
		override public void  Calculate() {
			isValidForTickInterval = false;
			
			//prices of the current field
			double[] prices = GetPrices();
			double[] highs = GetHighs();
			double[] lows = GetLows();
			
			double[] cci = new double[prices.Length];
			
			// Starts at the first bar with a full window; earlier bars stay 0. Example with length
			// 2: sums 30 and 33 give mean 31.5 and deviation 1.5, so CCI = 1.5 / 0.0225 = 66.7.
			for (int i = length - 1; i < prices.Length; i++) {
				double a = Average(highs, lows, prices, i);
				double absSum = 0.00;
				
				for (int j = 0; j < length; j++) {
					absSum += System.Math.Abs(highs[i - j] + lows[i - j] + prices[i - j] - a);
				}
				
				absSum /= length;
				
				// A flat window gives 0 instead of dividing by zero.
				if (absSum == 0.00)
					cci[i] = 0;
				else
					cci[i] = (highs[i] + lows[i] + prices[i] - a) / (0.015 * absSum);
			}
			
			SetIndicatorValues(indicatorNames[0], cci);
			SetIndicatorValues(indicatorNames[1], Utilities.GetSAverages(cci, avgLength));
			
			CalculateAxisHighLow(cci);
		}
		
		/// <summary>
		/// Mean of high + low + price over the length bars ending at count.
		/// </summary>
		internal double Average(double[] highs, double[] lows, double[] prices, int count) {
			double sum = 0.00;
			for (int i = count - length + 1; i <= count; i++) {
				sum += highs[i] + lows[i] + prices[i];
			}
			return sum / length;
		}
	}
}
