/*
 * Volume rate of change: 100 * (volume / volume length bars earlier - 1), for example 1500 against
 * 1000 gives 50. It uses ungapped volumes, leaves bars before length at 0, and gives 0 when the
 * earlier volume is zero. The axis range follows the series.
 */
namespace valrinex.prochart.studies {
	/// <summary>
	/// VolumeRateOfChange.java
	/// Documented at: http://www.stockcharts.com/education/IndicatorAnalysis/indy_VROC.html
	/// </summary>
	public class VolumeRateOfChange:Oscillator {
		internal int length = 14;
		
		override protected internal void InitializeIndicators() {
			SetDefaultName(defaultName);
			AddIndicator(indicatorNames[0]);
			
			AddProperty(propertyNames[0], 14);
		}
		
		public override void SetLocalParams(System.String s) {
			length = GetIntegerProperty(propertyNames[0]);
		}
		
		public override void  Calculate() {
			isValidForTickInterval = false;
			
			double[] volumes = dataHandler.GetUnGappedVolumes();
			double[] vroc = new double[volumes.Length];
			
			// Any exception while computing a bar sets that bar to 0 instead of stopping the loop.
			for (int i = length;i < volumes.Length;i++) {
				try {
					if (volumes[i - length] != 0)
						vroc[i] = ((volumes[i] / volumes[i - length]) - 1) * 100;
					else
						vroc[i] = 0;
				}
				catch (System.Exception ex) {
					vroc[i] = 0;
				}
			}
			
			SetIndicatorValues(indicatorNames[0], vroc);
			CalculateAxisHighLow(vroc);
		}
	}
}
