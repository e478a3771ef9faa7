/*
 * For each bar from length onward, sums over the last length bars the high-low range of bars whose
 * price closed above the open (up) and of all other bars (down). The index is 100 * up / (up +
 * down); for example up 6 and down 2 give 75. Horizontal lines mark 70 and 30.
 */
namespace valrinex.prochart.studies {
	using Color = net.awt.Color;
	/// <summary> IntradayMomentumIndex.java
	/// 
	/// created: Mon Jun 03 03:42:13 2002
	/// 
	/// </summary>
	
	public class IntradayMomentumIndex:Oscillator {
		internal int length = 14;
		
		override protected internal void InitializeIndicators() {
			SetDefaultName(defaultName);
			AddIndicator(indicatorNames[0]);
			
			HorizontalLine[] hz = new HorizontalLine[]{new HorizontalLine(this, indicatorNames[1], 70, Color.red), new HorizontalLine(this, indicatorNames[2], 30, Color.blue)};
			for (int i = 0;i < hz.Length;i++) {
				AddIndicator(hz[i]);
			}
			
			AddProperty(propertyNames[0], 14);
		}
		
		public override void SetLocalParams(System.String s) {
			length = GetIntegerProperty(propertyNames[0]);
		}
		
		/// <summary>
		/// length bars for the window plus one earlier bar.
		/// </summary>
		public override int GetPreBars() {
			return length + 1;
		}
		
		public override void  Calculate() {
			double[] prices = GetPrices();
			double[] lows = GetLows();
			double[] highs = GetHighs();
			
			double[] indexVal = new double[prices.Length];
			double[] opens = GetOpens();
			
			double numsum;
			double denomsum;
			double num, denom;
			
			for (int i = length; i < prices.Length; i++) {
				numsum = 0.00;
				denomsum = 0.00;
				for (int j = 0; j < length; j++) {
					int prev = i - j;
					
					num = highs[prev] - lows[prev];
					
					// A bar whose price equals its open counts as a down bar.
					if (prices[prev] > opens[prev])
						denom = 0.00;
					else {
						// Stored negative; the Abs call below turns the down total back into a
						// positive value.
						denom = - num;
						num = 0.00;
					}
					
					numsum += num;
					denomsum += denom;
				}
				
				// imi = CUMUL positive days / (CUMUL positive days + CUMUL negative days)
				num = numsum / length;
				denom = System.Math.Abs(denomsum / length);
				
				// A window of zero-range bars gives 0.
				if (num + denom != 0) {
					indexVal[i] = 100 * num / (num + denom);
				}
				else {
					indexVal[i] = 0;
				}
			}
			
			SetIndicatorValues(indicatorNames[0], indexVal);
			
			CalculateAxisHighLow(indexVal);
		}
	}
}
