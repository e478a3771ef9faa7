/*
 * q is the open-high-low-price average of each bar. r is the average of the previous r and the
 * previous q, seeded with bar 0's q. The output is q - r; for example previous q 10, previous r 10
 * and current q 11 give r 10 and a difference of 1. Bar 0 stays 0, and one pre-bar supplies the
 * seed.
 */
namespace valrinex.prochart.studies {
	
	/// <summary>
	/// HeikinAshiDifference.java
	/// </summary>
	public class HeikinAshiDifference:Oscillator {
		override protected internal void InitializeIndicators() {
			SetDefaultName(defaultName);
			AddIndicator(indicatorNames[0]);
		}
		
		public override void  Calculate() {
			double[] high = GetHighs();
			double[] low = GetLows();
			double[] open = GetOpens();
			double[] price = GetPrices();
			
			double[] haDiff = new double[high.Length];
			double qPrev = (open[0] + high[0] + low[0] + price[0]) / 4.00;
			double rPrev = qPrev;
			
			for (int i = 1; i < haDiff.Length; i++) {
				double q = (open[i] + high[i] + low[i] + price[i]) / 4.00;
				double r = (rPrev + qPrev) / 2.00;
				haDiff[i] = (q - r);
				rPrev = r;
				qPrev = q;
			}
			SetIndicatorValues(indicatorNames[0], haDiff);
			
			CalculateAxisHighLow(haDiff);
		}
		
		public override int GetPreBars() {
			return 1;
		}
	}
}
