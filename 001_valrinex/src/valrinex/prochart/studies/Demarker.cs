/*
 * DeMax holds each rise in highs and DeMin each fall in lows, both floored at zero. Each is
 * averaged with a simple average over windowSize through Utilities.GetSAverages. DeMarker = avgMax
 * / (avgMax + avgMin), between 0 and 1; for example 0.6 and 0.2 give 0.75. When both averages are
 * zero the result is 0.
 */
namespace valrinex.prochart.studies {
	/// <summary>
	/// Demarker.java
	/// Documented at: 
	/// http://www.stockcharts.com/education/IndicatorAnalysis/indy_DeMarker.html
	/// </summary>
	public class Demarker:Oscillator {
		internal int windowSize = 20;
		
		/// <summary>
		/// windowSize bars for the averages plus the previous bar that the first difference needs.
		/// </summary>
		public override int GetPreBars()
		{
			return windowSize + 1;
		}
		
		override protected internal void InitializeIndicators() {
			SetDefaultName(defaultName);
			AddIndicator(indicatorNames[0]);

			AddProperty(propertyNames[0], 20);
		}
		
		public override void SetLocalParams(System.String s) {
			windowSize = GetIntegerProperty(propertyNames[0]);
		}
		
		public override void  Calculate() {
			isValidForTickInterval = false;
			
			double[] highs = GetHighs();
			double[] lows = GetLows();
			
			double[] deMax = new double[highs.Length];
			double[] deMin = new double[highs.Length];
			
			for (int i = 1; i < deMax.Length; i++) {
				if (highs[i] > highs[i - 1])
					deMax[i] = highs[i] - highs[i - 1];
				else
					deMax[i] = 0;
			}
			
			for (int i = 1; i < deMin.Length; i++) {
				if (lows[i] < lows[i - 1])
					deMin[i] = lows[i - 1] - lows[i];
				else
					deMin[i] = 0;
			}
			
			double[] avgMax = Utilities.GetSAverages(deMax, windowSize);
			double[] avgMin = Utilities.GetSAverages(deMin, windowSize);
			
			double[] deMark = new double[avgMax.Length];
			
			for (int i = 0; i < deMark.Length; i++) {
				if (avgMax[i] + avgMin[i] != 0)
					deMark[i] = avgMax[i] / (avgMax[i] + avgMin[i]);
				else
					deMark[i] = 0;
			}
			
			SetIndicatorValues(indicatorNames[0], deMark);
			CalculateAxisHighLow(deMark);
		}
	}
}
