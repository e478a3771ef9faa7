/*
 * Sets up a three-line linear trend channel at half width; only the price type can be changed,
 * since the width is fixed in SetLocalParams.
 */
namespace valrinex.prochart.studies
{
    public class LinearTrendChannel50 : LinearRegressionVar
	{
        protected internal override void InitializeIndicators()
		{
			SetDefaultName(defaultName);
			AddIndicator(indicatorNames[0], 3);
			AddIndicator(indicatorNames[1], 3);
            AddIndicator(indicatorNames[2], 3);
            GetIndicator(indicatorNames[0]).SetLineStyle(Indicator.DASHED);
            AddProperty(propertyNames[0], new valrinex.prochart.studies.PriceType(0));
		}

        public override void SetLocalParams(string s)
		{
			// The width is fixed at 0.5 whatever string is passed in, so users can't change it.
			widthOfChannel = 0.5;
            SetPriceType(GetPriceTypeProperty(propertyNames[0]));
		}
	}
}
