/*
 * Adds a retracement ratio to each point's note, from the absolute size of the last swing divided
 * by the absolute size of the swing before it, and registers a reversal amount and Gann increment
 * settings.
 */
namespace valrinex.prochart.studies
{
    public class FiboGannRetracement : FiboGannPercent
	{
        protected internal override void InitializeIndicators()
		{
			SetDefaultName(defaultName);
			AddIndicator(indicatorNames[0], 2);
            AddProperty(propertyNames[0], 0.005);
            AddProperty(propertyNames[1], 2);
            AddProperty(propertyNames[2], 0.25);
		}

        public override void SetLocalParams(string s)
		{
			reversalAmount = GetDoubleProperty(propertyNames[0]);
			numGannIncrements = GetIntegerProperty(propertyNames[1]);
			gannIncrementSize = GetDoubleProperty(propertyNames[2]);
		}

        public override void AddRetracementNotes(string[] stringArr, double[] yArr, double[] priorYArr)
		{
			// The loop starts at index 2 because each ratio needs two earlier points, so fewer
			// than three points add no notes; for example, y values 10, 20, 15 give 5 / 10 = 0.5.
			for (int i = 2; i < yArr.Length; i++)
			{
				double curRun = System.Math.Abs(yArr[i] - yArr[i - 1]);
				double priorRun = System.Math.Abs(yArr[i - 1] - yArr[i - 2]);
				double retrace = curRun / priorRun;
				stringArr[i] = stringArr[i] + "|Retracement:" + percentFormat.Format((object)retrace);
			}
		}
	}
}
