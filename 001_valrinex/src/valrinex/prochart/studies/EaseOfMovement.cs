/*
 * Ease of movement per bar: midPoint is half the bar's range minus half the previous bar's range.
 * The change in midPoint from the previous bar is divided by volume / range and scaled by
 * 1,000,000. A zero range or zero volume gives 0, and bar 0 stays 0. There are no properties, and
 * two pre-bars cover the previous range and the previous midPoint.
 */
namespace valrinex.prochart.studies {
	
	/// <summary>
	/// EaseOfMovement.java
	/// 
	/// </summary>
	public class EaseOfMovement:Oscillator {
		override protected internal void InitializeIndicators() {
			SetDefaultName(defaultName);
			AddIndicator(indicatorNames[0]);
		}
		
		public override void  Calculate() {
			isValidForTickInterval = false;
			
			double[] highs = GetHighs();
			double[] lows = GetLows();
			double[] volumes = GetVolumes();
			
			double[] eom = new double[highs.Length];
			double lastMidPoint = 0.00;
			double midPoint, hl;
			
			for (int i = 1;i < highs.Length;i++) {
				hl = highs[i] - lows[i];
				midPoint = hl / 2 - (highs[i - 1] - lows[i - 1]) / 2;
				
				if (hl != 0) {
					double boxRatio = volumes[i] / hl;
					
					if (boxRatio != 0) {
						eom[i] = 1000000 * (midPoint - lastMidPoint) / boxRatio;
					}
					else {
						eom[i] = 0;
					}
				}
				else {
					eom[i] = 0;
				}
				// Updated even on bars that output 0, so the next bar always compares against its
				// immediate predecessor.
				lastMidPoint = midPoint;
			}
			
			SetIndicatorValues(indicatorNames[0], eom);
			CalculateAxisHighLow(eom);
		}
		
		public override int GetPreBars() {
			return 2;
		}
	}
}
