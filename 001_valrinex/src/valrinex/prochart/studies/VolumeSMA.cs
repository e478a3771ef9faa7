/*
 * A simple average applied to volume; it can't be used on tick charts.
 */
namespace valrinex.prochart.studies
{
    public class VolumeSMA : SimpleMovingAverage
	{
		public VolumeSMA()
		{
            isValidForTickInterval = false;
            SetDoVolume(true);
		}
	}
}
