/*
 * An Alpha study that reuses Beta's setup, with the isAlpha flag turned on.
 */
namespace valrinex.prochart.studies
{
    public class Alpha : Beta
	{
		public Alpha()
		{
            isAlpha = true;
        }

        protected internal override void InitializeIndicators()
		{
			base.InitializeIndicators();
			SetDefaultName(defaultName);
		}
	}
}
