/*
 * Percent change of the selected price from one bar to the next; for example 50 to 51 gives 2. Bar
 * 0 stays 0. The price type defaults to closes and sets what GetPrices returns.
 */
namespace valrinex.prochart.studies {
	using System;
	using Color = net.awt.Color;
	
	/// <summary> Change.java
	/// 
	/// created: Fri May 31 13:53:07 2002
	/// </summary>
	
	public class Change:Oscillator {
		override protected internal void InitializeIndicators() {
			SetDefaultName(defaultName);
			AddIndicator(indicatorNames[0]);
			
			AddProperty(propertyNames[0], new PriceType(PriceType.CLOSES));
		}
		
		public override void SetLocalParams(System.String s) {
			SetPriceType(GetPriceTypeProperty(propertyNames[0]));
		}
		
		public override void  Calculate() {
			//prices of the current field
			double[] prices = GetPrices();
			
			double[] change = new double[prices.Length];
			
			for (int i = 1; i < change.Length; i++) {
				change[i] = 100 * ((prices[i] - prices[i - 1]) / prices[i - 1]);
			}
			SetIndicatorValues(indicatorNames[0], change);
			
			CalculateAxisHighLow(change);
		}
	}
}
