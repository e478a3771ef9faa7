/*
 * A MACD with two lines and no histogram indicator, using the lengths 12, 26 and 9 and a price
 * type.
 */
using valrinex.prochart.chart;

namespace valrinex.prochart.studies
{
    public class MACDSimple : MACD
	{
		protected internal override void InitializeIndicators()
		{
			SetDefaultName(defaultName);
			AddIndicator(indicatorNames[0], 16);
			AddIndicator(indicatorNames[1], 17);
			AddProperty(propertyNames[0], 12);
			AddProperty(propertyNames[1], 26);
			AddProperty(propertyNames[2], 9);
            AddProperty(propertyNames[3], new valrinex.prochart.studies.PriceType(0));
		}
	}
}
