/*
 * Computes a mass index. Each bar's high-minus-low range is smoothed by an exponential average and
 * then smoothed again, and each output sums the ratio of the single to the double average over the
 * last massLength bars. CalculateAxisHighLow runs on the finished series before it is handed over.
 */
namespace valrinex.prochart.studies
{
	public class MassIndex : Oscillator
	{
		protected internal override void InitializeIndicators()
		{
			SetDefaultName(defaultName);
			AddIndicator(indicatorNames[0]);
			AddProperty(propertyNames[0], 9);
			AddProperty(propertyNames[1], 25);
		}
		public override int GetPreBars()
		{
			return emaLength + massLength;
		}
		public override void SetLocalParams(string s)
		{
			emaLength = GetIntegerProperty(propertyNames[0]);
			massLength = GetIntegerProperty(propertyNames[1]);
		}
		public override void Calculate()
		{
			double[] highs = GetHighs();
			double[] lows = GetLows();
			double[] ranges = new double[highs.Length];
			for (int i = 0; i < ranges.Length; i++)
			{
				ranges[i] = highs[i] - lows[i];
			}
			double[] singleEma = Utilities.GetXAverages(ranges, emaLength);
			double[] doubleEma = Utilities.GetXAverages(singleEma, emaLength);
			double[] massIndex = new double[singleEma.Length];
			for (int i = massLength; i < singleEma.Length; i++)
			{
				double sum = 0d;
				for (int j = 0; j < massLength; j++)
				{
					// Bars where the double average is zero add nothing, which avoids dividing by
					// zero. With steady ratios of 1, the sum equals massLength, for example 25.
					if (doubleEma[i - j] != 0d)
						sum += singleEma[i - j] / doubleEma[i - j];
				}
				massIndex[i] = sum;
			}
			CalculateAxisHighLow(massIndex);
			SetIndicatorValues(indicatorNames[0], massIndex);
		}
		internal int emaLength = 10;
		internal int massLength = 25;
		public MassIndex()
		{
		}
	}
}
