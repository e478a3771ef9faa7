/*
 * Computes a Trix line and a signal line from the same prices. Each line triple-smooths the prices
 * with exponential averages and then takes a one-bar percent change, so the signal is a slower
 * Trix rather than an average of the Trix line.
 */
namespace valrinex.prochart.studies
{
    public class TrixSignal : Trix
	{
        protected internal override void InitializeIndicators()
		{
			SetDefaultName(defaultName);
			AddIndicator(indicatorNames[0]);
			AddIndicator(indicatorNames[1], 17);
            AddProperty(propertyNames[0], 15);
            AddProperty(propertyNames[1], 9);
            AddProperty(propertyNames[2], new valrinex.prochart.studies.PriceType(0));
		}

        public override void SetLocalParams(string s)
		{
			length = GetIntegerProperty(propertyNames[0]);
            signalLength = GetIntegerProperty(propertyNames[1]);
            SetPriceType(GetPriceTypeProperty(propertyNames[2]));
		}

        public override void Calculate()
		{
			// The signal line starts again from the raw prices with signalLength, not from the
			// Trix values; with the defaults 15 and 9, the signal reacts faster than the main
			// line.
			double[] prices = GetPrices();
			double[] tvalues = Utilities.GetXAverages(prices, length);
			tvalues = Utilities.GetXAverages(tvalues, length);
			tvalues = Utilities.GetXAverages(tvalues, length);
			double[] tvals = GetOneDayPctChange(tvalues);
			SetIndicatorValues(indicatorNames[0], tvals);
			tvalues = Utilities.GetXAverages(prices, signalLength);
			tvalues = Utilities.GetXAverages(tvalues, signalLength);
			tvalues = Utilities.GetXAverages(tvalues, signalLength);
			double[] signalvals = GetOneDayPctChange(tvalues);
			SetIndicatorValues(indicatorNames[1], signalvals);
			// Only the signal values set the axis range, so main-line values outside that range
			// can fall off the scale.
			CalculateAxisHighLow(signalvals);
		}

		/// <summary>
		/// The field starts at 9, matching the default property, and is replaced by the property
		/// value in SetLocalParams.
		/// </summary>
		internal int signalLength = 9;
	}
}
