/*
 * For each bar from windowSize onward, fits a least-squares line to the last windowSize prices
 * plotted against their bar indices and outputs its slope in price units per bar. Calculate gets
 * the slope series, sets the axis range from it and publishes it, holding a lock on the instance
 * for the whole call. The price series is chosen by a price-type property.
 */
namespace valrinex.prochart.studies {
	using System;
	using System.Runtime.CompilerServices;
	/// <summary> LinearRegressionSlope.java
	/// 
	/// The Linear Regression Slope
	/// 
	/// created: Sun Jun 02 02:33:47 2002
	/// </summary>
	
	public class LinearRegressionSlope:Oscillator {
		/// <summary>
		/// Window length from the first property, default 14.
		/// </summary>
		internal int windowSize = 14;
		
		override protected internal void InitializeIndicators() {
			SetDefaultName(defaultName);
			AddIndicator(indicatorNames[0]);
			
			AddProperty(propertyNames[0], 14);
			// Defaults to closes; SetLocalParams passes the chosen type to SetPriceType, which
			// sets what GetPrices returns.
			AddProperty(propertyNames[1], new PriceType(PriceType.CLOSES));
		}
		
		public override void SetLocalParams(System.String s) {
			windowSize = GetIntegerProperty(propertyNames[0]);
			SetPriceType(GetPriceTypeProperty(propertyNames[1]));
		}
		
		// Method Synchronized
		[MethodImpl(MethodImplOptions.Synchronized)]
		override public void  Calculate() {
			// MethodImplOptions.Synchronized locks the instance, so two Calculate calls on one
			// study cannot interleave.
			double[] regressionSlopes = GetRegressionSlopeValues();
			
			CalculateAxisHighLow(regressionSlopes);
			SetIndicatorValues(indicatorNames[0], regressionSlopes);
		}
		
		/// <summary>
		/// Bars below windowSize stay 0. Bar i uses prices i - windowSize + 1 through i.
		/// </summary>
		protected internal double[] GetRegressionSlopeValues() {
			double[] prices = GetPrices();
			//prices of the current field
			double[] returnPrices = new double[prices.Length];
			
			// Preconditioned, just go.
			for (int i = windowSize; i < returnPrices.Length; i++) {
				returnPrices[i] = RegressionSlopeValue(prices, i, windowSize, 0);
			}
			return returnPrices;
		}
		
		/// <summary>
		/// Copies the window into parallel arrays with absolute bar numbers as x. Shifting every x
		/// by the same amount leaves the slope unchanged, so absolute indices give the same result
		/// as 0..n-1. A zero window returns 0.
		/// </summary>
		protected internal double RegressionSlopeValue(double[] prices, int index, int windowSize_0, double targetB) {
			if (windowSize_0 == 0)
				return 0.0;
			
			double[] vals = new double[windowSize_0];
			double[] times = new double[windowSize_0];
			
			for (int i = index - (windowSize_0 - 1), count = 0; i <= index; i++, count++) {
				times[count] = i;
				vals[count] = prices[i];
			}
			return RegressionSlope(times, vals, targetB);
		}
		
		//From http://www.epidata.dk/pythia_statistik_disp.php?helpfile=r1
		
		// In its most basic form, linear regression uses the Least Squares method
		// to fit a straight line through a set of observations. This line is called
		// the regression line and represents graphically, the best estimate of the
		// relationship between the dependent variable (Y) and the independent
		// variable (X).
		//
		// You use regression analysis to determine two things: first, whether there
		// is a relationship between two variables, and second, the nature of that
		// relationship (provided the relationship is linear). This amount to
		// estimating the slope of the regression line, and the intercept where the
		// regression line crosses the Y-axis.
		//
		//
		// Definition
		//
		// Simple linear regression refers to the following model:
		//
		// Yi = Bo + B1Xi + Ei, where Yi and Xi is the i'th observation on the
		// response and independendent variable, respecively (i = 1, ..., n). Bo and
		// B1 are the intercept and slope of the regression line, and Ei is the
		// genetic symbol for the errors or residuals.
		//
		// The residuals are assumed to be independent and normal distributed with
		// zero mean and a common variance. The above model can therefore be
		// perceived as:
		//
		// Y = E(Y|X) + E, where E(Y|X) = Bo + B1X represents the functional part of
		// the model, and E represents the random or error part of the model, which
		// is assumed to be independent and normal distributed with zero mean and a
		// common variance.
		//
		// The slope is estimated as:
		//
		// Bhat1 = Sum((Xi - mean X) * (Yi - mean Y)) / Sum[(Xi - mean X)**2]
		//
		// and the intercept is estimated as:
		//
		// Bhat0 = mean Y - Bhat1 * (mean X)
		//
		//******************************************************************************
		
		private double RegressionSlope(double[] X, double[] Y, double offset) {
			// Accumulates sums of x, y, x squared and x*y in one pass, then computes slope =
			// (n*Sxy - Sx*Sy) / (n*Sxx - Sx*Sx). Example: x = 1,2,3 and y = 2,4,6 give n=3, Sx=6,
			// Sy=12, Sxx=14, Sxy=28, so (84 - 72) / (42 - 36) = 2.
			double retslope = 0.00;
			double Xsum = 0.00;
			double Ysum = 0.00;
			double Tsum = 0.00;
			double B = 0.00;
			int index;
			int count = Y.Length;
			index = 0;
			while (index < Y.Length) {
				Xsum = Xsum + X[index];
				Ysum = Ysum + Y[index];
				Tsum = Tsum + X[index] * X[index];
				B = B + X[index] * Y[index];
				index++;
			}
			// With one point the denominator n*Sxx - Sx*Sx is zero, so fewer than two points
			// return 0.
			if (count < 2) {
				return 0.0;
			}
			else {
				// Calc the slope
				retslope = ((count * B) - (Xsum * Ysum)) / ((count * Tsum) - (Xsum * Xsum));
				//((n*xysum) - (xsum * ysum)) / ((n * x2sum) - (xsum*xsum));
				return retslope;
			}
		}
	}
}
