/*
 * Computes Wilder directional movement from highs, lows and prices: a +DI and a -DI series, and
 * optionally ADX and ADXR. Calculate runs DoDMIplus, DoDMIMinus and DoADX in turn, and each step
 * stores its result in a field. DoADX reuses the DI fields when they are already filled, and it
 * calls DoADXR on the untrimmed ADX. Calculate then publishes all four series, trims the DI arrays
 * to the display count, and scans the visible values to set the axis range. The constructor turns
 * ADX and ADXR off, so by default only the two DI lines are computed.
 */
namespace valrinex.prochart.studies {
	using System;
	
	using Color = net.awt.Color;
	using Graphics = net.awt.Graphics;
	using Point = net.awt.Point;
	using GeometryTransform = valrinex.prochart.chart.GeometryTransform;
	
	/// <summary> DMI.java
	/// 
	/// Computes the DMI
	/// 
	/// created: Sun Jun 02 02:25:23 2002
	/// 
	/// </summary>
	
	public class DMI:Oscillator {
		/// <summary>
		/// Smoothing window in bars, taken from the first property; SetLocalParams raises zero or
		/// negative values to 1 so the divisions by it stay defined.
		/// </summary>
		internal int length = 14;
		/// <summary>
		/// These result arrays outlive a Calculate call; DoADX tests dmiPlus and dmiMinus for null
		/// to decide whether to compute them itself.
		/// </summary>
		internal double[] dmiPlus = null;
		internal double[] dmiMinus = null;
		internal double[] adxValues = null;
		internal double[] adxrValues = null;
		
		/// <summary>
		/// Select which series Calculate computes; the display flags below only select which of
		/// them drive the axis range.
		/// </summary>
		internal bool doPlus = true;
		internal bool doMinus = true;
		internal bool doADX = true;
		internal bool doADXR = true;
		
		internal bool ADXDisplay = false;
		internal bool DMIDisplay = true;
		
		public DMI():base() {
			DMIDisplay = true;
			ADXDisplay = false;
			doADX = false;
			doADXR = false;
		}
		
		/// <summary>
		/// Registers the +DI line with default style, the -DI line with LINE style, and one integer
		/// property with default 14 that SetLocalParams reads into length.
		/// </summary>
		override protected internal void  InitializeIndicators() {
			SetDefaultName(defaultName);
			AddIndicator(indicatorNames[0]);
			AddIndicator(indicatorNames[1], Indicator.LINE);
			
			AddProperty(propertyNames[0], 14);
		}
		
		public override void  SetLocalParams(System.String s) {
			length = GetIntegerProperty(propertyNames[0]);
			if (!(length > 0))
				length = 1;
		}
		
		/// <summary>
		/// Seeds bar length_0 with the sums of +DM and true range over the length_0 bars ending
		/// there; each later bar applies Wilder smoothing, sum = sum - sum/n + new. +DI = 100 *
		/// smoothed +DM / smoothed TR. Example with n=14: sums 7 and 28 give 25; with the next TR 2
		/// and +DM 1, TR = 28 - 2 + 2 = 28 and +DM = 7 - 0.5 + 1 = 7.5, giving 26.8. Bars before
		/// length_0 stay 0.
		/// </summary>
		internal void  DoDMIplus(int length_0, double[] close, double[] highs, double[] lows) {
			double plusdmsum = 0.00;
			double truerangesum = 0.00;
			double[] plusdirout = new double[close.Length];
			// Starting at length_0 keeps the seed window in range: its oldest x is i - (length_0 -
			// 1) = 1, so y = x - 1 is never below 0.
			for (int i = length_0; i < close.Length; i++)
			{
				double calls = 0.00;
				double dmpc = 0.00;
				double pdms = 0.00;
				double mdm = 0.00;
				double p_dm = 0.00;
				if (i == length_0) {
					//begin first calc
					dmpc = 0.00;
					calls = 0.00;
					pdms = 0.00;
					for (int j = 0; j < length_0; j++) {
						int x = i - j;
						//backwards offset
						int y = x - 1; //prev backwards offset
						
						//
						// calc plus dm
						//
						if ((highs[x] - highs[y]) < 0.00)
							//min up move
							p_dm = 0.00;
						else
							p_dm = highs[x] - highs[y];
						
						// The down move is the previous low minus the current low, floored at
						// zero, mirroring the up move above it.
						if ((lows[y] - lows[x]) < 0.00)
							//min down move
							mdm = 0.00;
						else
							mdm = lows[y] - lows[x];
						
						// +DM survives only when the up move is strictly larger than the down
						// move; on a tie it is zeroed.
						if (mdm >= p_dm)
							p_dm = 0.00;
						
						//
						// calc true range
						//
						
						calls = calls + TrueRange(close, lows, highs, x);
						pdms = pdms + p_dm;
						// Captured so the smoothing branch continues from the seed sums.
						plusdmsum = pdms;
						truerangesum = calls;
					}
					
					// A window of bars with zero true range gives 0 instead of dividing by zero.
					if (truerangesum != 0.00) {
						dmpc = 100.00 * pdms / truerangesum;
					}
					else {
						dmpc = 0.00;
					}
					plusdirout[i] = dmpc;
				}
				else {
					int x = i;
					int y = i - 1;
					//
					// calc plus dm
					//
					if ((highs[x] - highs[y]) < 0.00)
						//min up move
						p_dm = 0.00;
					else
						p_dm = highs[x] - highs[y];
					
					if ((lows[y] - lows[x]) < 0.00)
						//min down move
						mdm = 0.00;
					else
						mdm = lows[y] - lows[x];
					
					if (mdm >= p_dm) {
						p_dm = 0.00;
					}
					
					if (length_0 > 0) {
						calls = truerangesum - (truerangesum / length_0) + TrueRange(close, lows, highs, x);
						truerangesum = calls;
						
						pdms = plusdmsum - (plusdmsum / length_0) + p_dm;
						plusdmsum = pdms;
					}
					if (calls != 0.00) {
						dmpc = 100.00 * (pdms) / ((calls));
					}
					else {
						dmpc = 0.00;
					}
					plusdirout[i] = dmpc;
				}
			}
			dmiPlus = plusdirout;
		}
		
		/// <summary>
		/// True range is the larger of the high and the previous price minus the smaller of the low
		/// and the previous price. Example: high 10, low 8, previous price 11 gives 11 - 8 = 3.
		/// counter must be at least 1.
		/// </summary>
		public double TrueRange(double[] close, double[] lows, double[] highs, int counter) {
			double highest = 0.00, lowest = 0.00, truerange = 0.00;
			highest = System.Math.Max(highs[counter], close[counter - 1]);
			lowest = System.Math.Min(lows[counter], close[counter - 1]);
			truerange = highest - lowest;
			return truerange;
		}
		
		/// <summary>
		/// Mirror of DoDMIplus for -DI: here m_dm holds the up move and mdms the down move. trs and
		/// dmimsum carry the smoothed true range and -DM from the seed bar to later bars, with the
		/// same n-bar Wilder smoothing.
		/// </summary>
		internal void  DoDMIMinus(int length_0, double[] close, double[] highs, double[] lows) {
			double[] dmimout = new double[close.Length];
			double dmimsum = 0.00;
			double trs = 0.00;
			for (int i = length_0; i < close.Length; i++)
			{
				double dmmc = 0.00;
				double dmsum = 0.00;
				double calls = 0.00;
				double mdms = 0.00;
				double m_dm = 0.00;
				
				if (i == length_0) {
					//begin first calc
					mdms = 0.00;
					m_dm = 0.00;
					dmmc = 0.00;
					for (int j = 0; j < length_0; j++) {
						int x = i - j;
						//backwards offset
						int y = i - j - 1; //prev backwards offset
						
						//
						// minus dir calcs
						//
						if ((highs[x] - highs[y]) < 0.00)
							m_dm = 0.00;
						else
							m_dm = highs[x] - highs[y];
						
						if ((lows[y] - lows[x]) < 0.00)
							mdms = 0.00;
						else
							mdms = lows[y] - lows[x];
						
						// -DM survives only when the down move strictly exceeds the up move, so on
						// a tie both +DM and -DM are zero.
						if (m_dm >= mdms) {
							mdms = 0.00;
						}
						
						calls = calls + TrueRange(close, lows, highs, x);
						trs = calls;
						dmsum = dmsum + mdms;
					}
					
					if (calls != 0.00) {
						dmmc = 100.00 * dmsum / ((calls));
					}
					dmimout[i] = dmmc;
					// Seed -DM sum, which the smoothing branch starts from.
					dmimsum = dmsum;
				}
				else {
					int x = i;
					int y = i - 1; //prev backwards offset
					
					//
					// minus dir calcs
					//
					if ((highs[x] - highs[y]) < 0.00) m_dm = 0.00;
					else
						m_dm = highs[x] - highs[y];
					
					if ((lows[y] - lows[x]) < 0.00) {
						mdms = 0.00;
					}
					else
						mdms = lows[y] - lows[x];
					
					if (m_dm >= mdms) mdms = 0.00;
					
					if (length_0 > 0) {
						calls = trs - trs / length_0 + TrueRange(close, lows, highs, x);
						trs = calls;
						dmsum = dmimsum - dmimsum / length_0 + mdms;
						dmimsum = dmsum;
					}
					
					if (calls != 0.00) {
						dmimout[i] = 100.00 * dmsum / ((calls));
					}
					else {
						dmimout[i] = 0.00;
					}
				}
			}
			dmiMinus = dmimout;
		}
		
		/// <summary>
		/// DX = 100 * |+DI - -DI| / (+DI + -DI); for example +DI 30 and -DI 10 give 50. ADX
		/// averages DX in two phases, then DoADXR runs if enabled, and the ADX is regapped and
		/// trimmed to the display count.
		/// </summary>
		internal void  DoADX(int length_0, double[] close, double[] highs, double[] lows) {
			// Calculate normally fills these first, when doPlus and doMinus are set.
			if (dmiPlus == null)
				DoDMIplus(length_0, close, highs, lows);
			if (dmiMinus == null)
				DoDMIMinus(length_0, close, highs, lows);
			double[] dx = new double[dmiPlus.Length];
			for (int i = length_0; i < dx.Length; i++) {
				if (!(dmiPlus[i] + dmiMinus[i] == 0)) {
					dx[i] = 100d * System.Math.Abs((dmiPlus[i] - dmiMinus[i]) / (dmiPlus[i] + dmiMinus[i]));
				}
				else {
					dx[i] = 0.0;
				}
			}
			
			adxValues = new double[dx.Length];
			double sum;
			for (int i = length_0; i < adxValues.Length; i++) {
				// For bars below 2 * length_0, the loop adds dx[i] down to dx[1] and divides by i
				// + 1. Later bars use (previous * (n - 1) + dx) / n; for n=14, previous 20 and dx
				// 34 give (260 + 34) / 14 = 21.
				if (i < length_0 * 2) {
					// This is a weird average as described by Welles Wilder.
					// It is implemented so it can be done interatively later
					// in case we wanted to.
					sum = 0;
					for (int j = 0; j < i; j++) {
						sum += dx[i - j];
					}
					adxValues[i] = sum / (i + 1);
				}
				else {
					// This implements Wilders smoothing fnuction.
					// adx[i] = sum(dx) / n days
					// adx[i] = (adx[i-1] * 13 days + dx) / 14
					// adx[i] = (adx[i-1] * (n-1)days + dx) / n
					adxValues[i] = (adxValues[i - 1] * (length_0 - 1) + dx[i]) / length_0;
				}
			}
			// Runs on the full-length ADX, before the regap and trim, so its indices still match
			// bar indices.
			if (doADXR) {
				DoADXR(adxValues);
			}
			
			// Do regap first to fill in missing values.
			adxValues = ReGapStudyArray(adxValues);
			// After trimming, index 0 is the first visible bar, which is how the axis scan in
			// Calculate indexes it.
			adxValues = TrimArray(adxValues, dataHandler.GetDisplayCount());
		}
		
		/// <summary>
		/// Averages each ADX value with the one length bars earlier, only over the last
		/// GetDisplayCount entries; earlier entries stay 0. This uses the length field, not a
		/// parameter. Example: 24 and 18 give 21. For indices below length, the partner is the
		/// value at start.
		/// </summary>
		internal void  DoADXR(double[] adxValues_0) {
			adxrValues = new double[adxValues_0.Length];
			
			int start = adxValues_0.Length - dataHandler.GetDisplayCount();
			for (int i = start; i < adxValues_0.Length; i++) {
				if (i < length) {
					if (i == start)
						adxrValues[i] = adxValues_0[i];
					else
						adxrValues[i] = (adxValues_0[i] + adxValues_0[start]) * 0.5;
				}
				else {
					adxrValues[i] = (adxValues_0[i] + adxValues_0[i - length]) * 0.5;
				}
			}
			
			// Do regap first to fill in missing values.
			adxrValues = ReGapStudyArray(adxrValues);
			adxrValues = TrimArray(adxrValues, dataHandler.GetDisplayCount());
		}
		
		/// <summary>
		/// Marks the study not valid for tick intervals. An exception in any Do* step goes to
		/// standard error, and Calculate then returns without publishing or trimming the series.
		/// </summary>
		public override void  Calculate() {
			isValidForTickInterval = false;
			double[] prices = GetPrices();
			//prices of the current field
			double[] highs = GetHighs();
			double[] lows = GetLows();
			
			//
			// Basically we compute the current indicator and store away
			//
			try {
				if (doPlus)
					DoDMIplus(length, prices, highs, lows);
				if (doMinus)
					DoDMIMinus(length, prices, highs, lows);
				if (doADX)
					DoADX(length, prices, highs, lows);
			}
			catch (System.Exception ex) {
				System.Console.Error.WriteLine(ex.StackTrace);
				return;
			}
			// The DI arrays are published at full length before they are trimmed, while the ADX
			// arrays were already trimmed inside DoADX.
			SetIndicatorValues(indicatorNames[0], dmiPlus);
			SetIndicatorValues(indicatorNames[1], dmiMinus);
			SetIndicatorValues("ADX", adxValues);
			SetIndicatorValues("ADXR", adxrValues);
			
			dmiPlus = TrimArray(dmiPlus, GetDisplayCount());
			dmiMinus = TrimArray(dmiMinus, GetDisplayCount());
			
			// Double.MinValue is the most negative double, so if no value is scanned the axis is
			// left with max below min.
			double min = System.Double.MaxValue;
			double max = System.Double.MinValue;
			int count = 0;
			
			// The loop count comes from the first enabled DI array, or from the ADX array when DI
			// is not displayed.
			if (DMIDisplay) {
				if (doPlus)
					count = dmiPlus.Length;
				else
					count = dmiMinus.Length;
			}
			else {
				count = adxValues.Length;
			}
			
			for (int x = 0; x < count; x++) {
				if (DMIDisplay) {
					// Entries equal to negative infinity are left out of the range.
					if (doPlus && dmiPlus[x] != System.Double.NegativeInfinity) {
						min = System.Math.Min(min, dmiPlus[x]);
						max = System.Math.Max(max, dmiPlus[x]);
					}
					if (doMinus && dmiMinus[x] != System.Double.NegativeInfinity) {
						min = System.Math.Min(min, dmiMinus[x]);
						max = System.Math.Max(max, dmiMinus[x]);
					}
				}
				else if (ADXDisplay) {
					if (doADX && adxValues[x] != System.Double.NegativeInfinity) {
						min = System.Math.Min(min, adxValues[x]);
						max = System.Math.Max(max, adxValues[x]);
					}
					if (doADXR && adxrValues[x] != System.Double.NegativeInfinity) {
						min = System.Math.Min(min, adxrValues[x]);
						max = System.Math.Max(max, adxrValues[x]);
					}
				}
			}
			
			this.axisHigh = max;
			this.axisLow = min;
		}
		
		/// <summary>
		/// ADX needs 2 * length earlier bars: length to seed DI, then length more for the first ADX
		/// phase. DI alone needs the length-bar seed plus one previous bar.
		/// </summary>
		public override int GetPreBars() {
			if (doADX || doADXR)
				return length * 2;
			else
				return length + 1;
		}
	}
}
