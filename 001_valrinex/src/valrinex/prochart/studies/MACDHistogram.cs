/*
 * Shows only the MACD histogram, as bars that change colour as the values rise and fall. It works
 * by setting flags for the base calculation.
 */
using net.awt;
using valrinex.prochart.chart;

namespace valrinex.prochart.studies
{
    public class MACDHistogram : MACD
	{
        protected internal override void InitializeIndicators()
		{
			SetDefaultName(defaultName);
			Indicator i = new Indicator(this, indicatorNames[2], net.awt.Color.green);
			i.useUpDownColors = true;
			i.SetStyle(Indicator.HISTOGRAM);
			i.SetDefaultProperties();
			AddIndicator(i);
			AddProperty(propertyNames[0], 12);
			AddProperty(propertyNames[1], 26);
			AddProperty(propertyNames[2], 9);
            AddProperty(propertyNames[3], new valrinex.prochart.studies.PriceType(0));
		}

        public override void Calculate()
		{
			// The flags are set on every run, before base.Calculate, so that only histogram values
			// are produced.
			doLines = false;
			doHistogram = true;
			base.Calculate();
		}
	}
}
