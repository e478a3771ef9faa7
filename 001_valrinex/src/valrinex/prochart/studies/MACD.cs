/*
 * Computes fast and slow exponential averages of the selected price, takes their difference as
 * MACD, and takes an exponential average of MACD over macdAvg as the signal line. The histogram is
 * MACD minus signal; for example fast 101.2, slow 100.5 and signal 0.5 give MACD 0.7 and histogram
 * 0.2. doLines and doHistogram select which series are published, and the axis follows MACD when
 * lines are shown, otherwise the histogram.
 */
namespace valrinex.prochart.studies {
	using Color = net.awt.Color;
	
	/// <summary> MACD.java
	/// 
	/// created: Fri May 31 12:23:20 2002
	/// </summary>
	
	public class MACD:Oscillator {
		internal int fastMA = 12;
		internal int slowMA = 26;
		internal int macdAvg = 9;
		protected internal bool doHistogram = true;
		protected internal bool doLines = true;
		
		override protected internal void InitializeIndicators() {
			doHistogram = true;
			doLines = true;
			SetDefaultName(defaultName);
			// indicatorNames[0] is registered with HISTOGRAM style and later receives the MACD
			// values; indicatorNames[1] receives the signal line.
			AddIndicator(indicatorNames[0], Indicator.HISTOGRAM);
			AddIndicator(indicatorNames[1], Indicator.LINE);
			
			// use the current colors
			Indicator actIndicator = new Indicator(this, indicatorNames[2], Color.green);
			actIndicator.useUpDownColors = true;
			actIndicator.SetStyle(Indicator.HISTOGRAM);
			
			AddIndicator(actIndicator);
			actIndicator.SetDefaultProperties(new IndicatorProperties(actIndicator));
			
			AddProperty(propertyNames[0], 12);
			AddProperty(propertyNames[1], 26);
			AddProperty(propertyNames[2], 9);
			AddProperty(propertyNames[3], new PriceType(PriceType.CLOSES));
		}
		
		public override void SetLocalParams(System.String s) {
			fastMA = GetIntegerProperty(propertyNames[0]);
			slowMA = GetIntegerProperty(propertyNames[1]);
			macdAvg = GetIntegerProperty(propertyNames[2]);
			SetPriceType(GetPriceTypeProperty(propertyNames[3]));
		}
		
		public override void  Calculate() {
			double[] prices = GetPrices();
			
			//exponential moving average
			double[] fastAverage = Utilities.GetXAverages(prices, fastMA);
			//slow
			double[] slowAverage = Utilities.GetXAverages(prices, slowMA);
			
			double[] macd = new double[prices.Length];
			
			// The loop runs over prices.Length and indexes both averages at the same bar.
			for (int i = 0;i < macd.Length;i++) {
				macd[i] = fastAverage[i] - slowAverage[i];
			}
			
			double[] macdSignalLine = Utilities.GetXAverages(macd, macdAvg);
			
			//From Stockcharts.com
			//I recommend 12-26-9 as a starting point for daily data, 8-17-9 for weekly data,
			//and 5-35-5 for intraday data.
			//Indicators: (parameters: fast, slow, signal weight)
			//histogram (MACD - signal line) (12, 26, 9)
			
			//Initialize the values
			if (doLines) {
				SetIndicatorValues(indicatorNames[0], macd);
				SetIndicatorValues(indicatorNames[1], macdSignalLine);
			}
			
			// Allocated even when doHistogram is false, so the axis fallback below always has an
			// array; in that case it stays all zeros.
			double[] diffSignalLine = new double[macd.Length];
			if (doHistogram) {
				// Histogram is defined has the difference between the macd lines
				// and the signal line.
				for (int i = 0;i < macd.Length;i++) {
					diffSignalLine[i] = macd[i] - macdSignalLine[i];
				}
				SetIndicatorValues(indicatorNames[2], diffSignalLine);
			}
			
			if (doLines)
				CalculateAxisHighLow(macd);
			else
				CalculateAxisHighLow(diffSignalLine);
		}
	}
}
