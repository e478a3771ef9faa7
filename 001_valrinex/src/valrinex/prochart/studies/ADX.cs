/*
 * Shows only the ADX line from DMI. Its display name is the default name followed by the length.
 */
namespace valrinex.prochart.studies
{
    public class ADX : DMI
	{
		public ADX()
		{
			DMIDisplay = false;
			ADXDisplay = true;
			doADX = true;
			doADXR = false;
		}

        protected internal override void InitializeIndicators()
		{
			AddIndicator(indicatorNames[0]);
			AddProperty(propertyNames[0], 14);
		}

        public override string GetName()
		{
			return defaultName + " " + length;
		}
	}
}
