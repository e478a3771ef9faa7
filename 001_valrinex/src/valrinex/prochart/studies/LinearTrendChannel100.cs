/*
 * Sets up a three-line linear trend channel at full width; only the price type can be changed.
 */
namespace valrinex.prochart.studies
{
    public class LinearTrendChannel100 : LinearRegressionVar
	{
        protected internal override void InitializeIndicators()
		{
			SetDefaultName(defaultName);
			AddIndicator(indicatorNames[0], 1);
			AddIndicator(indicatorNames[1], 1);
            AddIndicator(indicatorNames[2], 1);
            GetIndicator(indicatorNames[0]).SetLineStyle(Indicator.DASHED);
            AddProperty(propertyNames[0], new valrinex.prochart.studies.PriceType(0));
		}

        public override void SetLocalParams(string s)
		{
			// The width is fixed at 1 whatever string is passed in.
			widthOfChannel = 1;
            SetPriceType(GetPriceTypeProperty(propertyNames[0]));
		}
	}
}
