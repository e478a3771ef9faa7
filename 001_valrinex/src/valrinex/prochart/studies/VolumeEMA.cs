/*
 * An exponential average applied to volume; it can't be used on tick charts.
 */
namespace valrinex.prochart.studies
{
    public class VolumeEMA : ExponentialMovingAverage
	{
		public VolumeEMA()
		{
            isValidForTickInterval = false;
            SetDoVolume(true);
        }
	}
}
