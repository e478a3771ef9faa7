/*
 * A moving average study that takes Beta's structure from SimpleMovingAverage but computes a
 * weighted average and draws in a different default colour.
 */
namespace valrinex.prochart.studies
{
    public class WeightedMovingAverage : SimpleMovingAverage
	{
        protected internal override void InitializeIndicators()
		{
			base.InitializeIndicators();
			GetIndicator(indicatorNames[0]).colorIndex = 5;
			GetIndicator(indicatorNames[0]).SetDefaultProperties();
			SetDefaultName(defaultName);
		}

        /// <summary>
        /// The Synchronized attribute locks on the instance, so two Calculate calls on the same
        /// study never overlap.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
		public override void Calculate()
		{
			double[] values = Utilities.GetWAverages(GetStudyValues(), windowSize);
            // The array is shifted only when offset is nonzero, so the common case skips the extra
            // copy.
            if (offset != 0) values = Utilities.OffsetArray(values, offset);
			SetIndicatorValues(indicatorNames[0], values);
		}
	}
}
