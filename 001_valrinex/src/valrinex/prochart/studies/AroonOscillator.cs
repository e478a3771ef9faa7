/*
 * Plots Aroon up minus Aroon down as a single line on an axis fixed from -1 to 1, with percent
 * labels.
 */
using net.awt;
using valrinex.prochart.chart;

namespace valrinex.prochart.studies
{
    public class AroonOscillator : Aroon
	{
		public override void Calculate()
		{
			double[] aroonUp = GetAroonUp(GetHighs());
			double[] aroonDown = GetAroonDown(GetLows());
			double[] vals = new double[aroonUp.Length];
			// The loop runs over the length of aroonUp, so aroonDown must be at least as long.
			for (int i = 0; i < vals.Length; i++)
			{
				vals[i] = aroonUp[i] - aroonDown[i];
			}
			SetIndicatorValues(indicatorNames[0], vals);
			axisLow = -1;
			axisHigh = 1;
			pctLabels = true;
		}

        protected internal override void InitializeIndicators()
		{
			AddIndicator(new Indicator(this, indicatorNames[0], net.awt.Color.black));
			SetDefaultName(defaultName);
			AddProperty(propertyNames[0], 25);
		}
	}
}
