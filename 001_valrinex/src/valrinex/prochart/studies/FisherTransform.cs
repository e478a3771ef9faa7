/*
 * For each bar from length onward, places the price within the lowest low and highest high of the
 * last length bars and smooths it recursively into valOne. It then applies 0.5 * ln((1 + v) / (1 -
 * v)) and adds half the previous output. The series sets the axis range, and a copy shifted one
 * bar later is published as "Offset" to serve as a trigger line.
 */
namespace valrinex.prochart.studies {
	using System;
	using Color = net.awt.Color;
	
	/// <summary> FisherTransform.java
	/// 
	/// Documented at: http://www.stockcharts.com/education/IndicatorAnalysis/indy_FisherTransform.html
	/// http://www.chaos.vg/fibonacci_studies/fib_studies/custom_indicators/fisher_transform_ind.htm
	/// 
	/// 0)  set maxH = -infinity, minL = infinity, value1 = 0
	/// 1)  calc maxH of MP    //where MP = high + low / 2
	/// 2)  calc minL of MP
	/// 3)  Value1 = 0.66 * [ (MP - minL) / (maxH - minL) - 0.5 ] + 0.67 * Value1
	/// 4)  FisherTransform = .5 * ln [ (1 + Value1) / (1 - Value1) ] + .5 * FisherTransform [previous bar]
	/// 
	/// created: Fri May 31 15:29:02 2002
	/// </summary>
	
	public class FisherTransform:Oscillator {
		internal int length = 10;
		
		override protected internal void InitializeIndicators() {
			SetDefaultName(defaultName);
			AddIndicator(indicatorNames[0]);
			
			AddProperty(propertyNames[0], 10);
		}
		
		public override void SetLocalParams(System.String s) {
			length = GetIntegerProperty(propertyNames[0]);
		}
		
		public override void  Calculate() {
			isValidForTickInterval = false;
			
			double[] prices = GetPrices();
			//prices of the current field
			double[] highs = GetHighs(), lows = GetLows();
			
			double[] fisher = new double[prices.Length];
			
			double valOne = 0.00;
			
			// Starting at length keeps the window i - length + 1..i inside the arrays; earlier
			// bars stay 0.
			for (int i = length; i < prices.Length; i++) {
				double minLow = MinLow(lows, length, i);
				double maxHigh = MaxHigh(highs, length, i);
				double v1;
				
				// A flat range gives 0 and also resets valOne to 0 for the next bar.
				if (maxHigh == minLow)
					v1 = 0.00;
				else
					v1 = .66 * (((prices[i] - minLow) / (maxHigh - minLow)) - .5) + .67 * (valOne);
				
				v1 = System.Math.Max(-.999, System.Math.Min(.999, v1));
				valOne = v1;
				// On the first computed bar, fisher[i - 1] is still 0. Example: v1 = 0.33 gives
				// 0.5 * ln(1.33 / 0.67), about 0.343.
				fisher[i] = .5 * System.Math.Log((1 + v1) / (1 - v1)) + .5 * (fisher[i - 1]);
			}
			
			SetIndicatorValues(indicatorNames[0], fisher);
			CalculateAxisHighLow(fisher);
			
			double[] offset = new double[fisher.Length];
			// Bar 0 has no predecessor, so it repeats its own value.
			offset[0] = fisher[0];
			
			for (int i = 1; i < fisher.Length; i++) {
				offset[i] = fisher[i - 1];
			}
			SetIndicatorValues("Offset", offset);
		}
		
		/// <summary>
		/// Scans the length values ending at where, inclusive; MaxHigh below is the same scan for
		/// the maximum.
		/// </summary>
		internal double MinLow(double[] arr, int length, int where) {
			double minLow = System.Double.MaxValue;
			
			for (int k = 0;k < length;k++) {
				double LP = arr[where - k];
				
				minLow = System.Math.Min(LP, minLow);
			}
			return minLow;
		}
		
		internal double MaxHigh(double[] arr, int length, int where) {
			double maxHigh = - System.Double.MaxValue;
			
			for (int k = 0;k < length;k++) {
				double HP = arr[where - k];
				
				maxHigh = System.Math.Max(HP, maxHigh);
			}
			
			return maxHigh;
		}
	}
}
