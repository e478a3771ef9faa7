/*
 * A triangular average applied to volume; it can't be used on tick charts.
 */
namespace valrinex.prochart.studies
{
    public class VolumeTMA : TriangularMovingAverage
	{
		public VolumeTMA()
		{
            isValidForTickInterval = false;
            SetDoVolume(true);
        }
	}
}
