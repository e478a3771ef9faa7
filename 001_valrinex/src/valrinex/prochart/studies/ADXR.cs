/*
 * Shows the ADX and ADXR lines from DMI without the directional lines. Its display name is the
 * default name followed by the length.
 */
namespace valrinex.prochart.studies
{
    public class ADXR : DMI
	{
		public ADXR()
		{
			DMIDisplay = false;
			ADXDisplay = true;
			doADX = true;
			doADXR = true;
		}

        protected internal override void InitializeIndicators()
		{
			AddIndicator(indicatorNames[0]);
			AddIndicator(indicatorNames[1], 17);
			// The second indicator gets line style 2, and its default properties are rebuilt after
			// that so the dashed style becomes the default.
			Indicator adx = GetIndicator(indicatorNames[1]);
			adx.SetLineStyle(2);
            adx.SetDefaultProperties(new valrinex.prochart.studies.IndicatorProperties(adx));
			AddProperty(propertyNames[0], 14);
		}

        public override string GetName()
		{
			return defaultName + " " + length;
		}
	}
}
