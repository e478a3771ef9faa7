/*
 * A Beta variant that reuses Beta's setup with the isBeta2 flag turned on.
 */
namespace valrinex.prochart.studies
{
    public class Beta2 : Beta
	{
		public Beta2()
		{
			isBeta2 = true;
		}

        protected internal override void InitializeIndicators()
		{
			base.InitializeIndicators();
			SetDefaultName(defaultName);
		}
	}
}
