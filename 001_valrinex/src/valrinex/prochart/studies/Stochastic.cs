/*
 * Adds to the slow stochastic a third setting, slowLength, which defaults to 3.
 */
namespace valrinex.prochart.studies
{
    public class Stochastic : SlowStochastic
	{
        protected internal override void InitializeIndicators()
		{
			base.InitializeIndicators();
			SetDefaultName(defaultName);
            AddProperty(propertyNames[2], 3);
		}

        public override void SetLocalParams(string s)
		{
			base.SetLocalParams(s);
			// This is read after the base parameters, so the property value wins over anything the
			// base call set.
			slowLength = GetIntegerProperty(propertyNames[2]);
		}
	}
}
