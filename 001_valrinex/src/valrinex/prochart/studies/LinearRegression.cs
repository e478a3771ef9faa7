/*
 * Produces a rolling linear-regression line over the selected price type, using
 * Utilities.GetRegressionValues over windows of windowSize bars and shifting the whole series with
 * Utilities.OffsetArray when offset is nonzero. Calculate is synchronized on the instance, so
 * concurrent calls run one at a time.
 */
using System;
using System.Runtime.CompilerServices;

namespace valrinex.prochart.studies
{
	public class LinearRegression : Study
	{
		protected internal override void InitializeIndicators()
		{
			SetDefaultName(defaultName);
			AddIndicator(indicatorNames[0], 3);
			AddProperty(propertyNames[0], 14);
			AddProperty(propertyNames[1], 1);
			AddProperty(propertyNames[2], new PriceType(0));
		}
		public override void SetLocalParams(string s)
		{
			windowSize = GetIntegerProperty(propertyNames[0]);
			offset = GetIntegerProperty(propertyNames[1]);
			SetPriceType(GetPriceTypeProperty(propertyNames[2]));
		}
		public override int GetPreBars()
		{
			// Pre-bars cover one full window plus the shift in either direction, so 14 bars with
			// an offset of -1 need 15.
			return windowSize + Math.Abs(offset);
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		public override void Calculate()
		{
			SetIndicatorValues(indicatorNames[0], GetRegressionValues());
		}
		protected internal double[] GetRegressionValues()
		{
			double[] prices = GetPrices();
			double[] regression = Utilities.GetRegressionValues(prices, windowSize);
			if (offset != 0)
				regression = Utilities.OffsetArray(regression, offset);
			return regression;
		}
		internal int windowSize = 14;
		internal int offset = 1;
		public LinearRegression()
		{
		}
	}
}
