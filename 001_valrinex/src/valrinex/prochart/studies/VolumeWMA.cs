/*
 * Configures the weighted moving average with SetDoVolume(true) and marks it as not valid for tick
 * intervals.
 */
namespace valrinex.prochart.studies
{
	/// <summary> This class draws a volume weighted moving average in the volume window</summary>
	public class VolumeWMA:WeightedMovingAverage
	{
		/// <summary> Constructor</summary>
		public VolumeWMA()
		{
			isValidForTickInterval = false;
			SetDoVolume(true);
		}
	}
}
