/*
 * Marks fractal highs and lows and draws stepped lines that carry the latest fractal forward. A
 * bar is a fractal high when its high is strictly above the two highs on each side, and a fractal
 * low when its low is strictly below the two lows on each side; negative infinity marks bars with
 * no value. Calculate fills the four indicators set up here by index, so their order must stay as
 * it is.
 */
using System;
using net.awt;
using valrinex.prochart.chart;
using ILOG.J2CsMapping.Util.Logging;

namespace valrinex.prochart.studies
{
	
	public class ChaosFractals:Study
	{
		
		protected internal override void  InitializeIndicators()
		{
			SetDefaultName(defaultName);
			Indicator up = new Indicator(this, indicatorNames[0]);
			up.SetStyle(Indicator.DOT);
			up.SetColor(Color.BLUE);
			up.SetMarkerStyle(Gc.MK_CIRCLE);
			up.SetDefaultProperties();
			AddIndicator(up);
			Indicator down = new Indicator(this, indicatorNames[1]);
			down.SetStyle(Indicator.DOT);
			down.SetColor(Color.RED);
			down.SetMarkerStyle(Gc.MK_CIRCLE);
			down.SetDefaultProperties();
			AddIndicator(down);
			Indicator trendUp = new Indicator(this, indicatorNames[2]);
			trendUp.SetStyle(Indicator.DOT);
			trendUp.SetColor(Color.BLUE);
			trendUp.SetMarkerStyle(Gc.MK_NONE);
			trendUp.SetDefaultProperties();
			AddIndicator(trendUp);
			Indicator trendDown = new Indicator(this, indicatorNames[3]);
			trendDown.SetStyle(Indicator.DOT);
			trendDown.SetColor(Color.RED);
			trendDown.SetMarkerStyle(Gc.MK_NONE);
			trendDown.SetDefaultProperties();
			AddIndicator(trendDown);
			AddProperty(propertyNames[0], new PriceType(0));
		}

		public override void  Calculate()
		{
			isValidForTickInterval = true;
			// Despite its name, closePrices holds the highs.
			double[] closePrices = GetHighs();
			double[] lowPrices = GetLows();
			double[] upperValues = new double[closePrices.Length];
			double[] lowerValues = new double[lowPrices.Length];
			for (int i = 0; i < lowerValues.Length; i++)
			{
				upperValues[i] = System.Double.NegativeInfinity;
				lowerValues[i] = System.Double.NegativeInfinity;
			}
			// The first and last two bars never qualify, and ties give no fractal. For highs 5, 6,
			// 9, 7, 4 the middle bar is a fractal high of 9.
			for (int i = 2; i < closePrices.Length - 2; i++)
			{
				double midPrev = closePrices[i - 2];
				double prev = closePrices[i - 1];
				double current = closePrices[i];
				double next = closePrices[i + 1];
				double midNext = closePrices[i + 2];
				double lowPrev = lowPrices[i - 2];
				double lowLower = lowPrices[i - 1];
				double lowCurrent = lowPrices[i];
				double lowNext = lowPrices[i + 1];
				double lowMidNext = lowPrices[i + 2];
				if (current > midPrev && current > prev && current > next && current > midNext)
				{
					upperValues[i] = current;
				}
				if (lowCurrent < lowPrev && lowCurrent < lowLower && lowCurrent < lowNext && lowCurrent < lowMidNext)
				{
					lowerValues[i] = lowCurrent;
				}
			}
			double[] upTrend = new double[upperValues.Length];
			double[] downTrend = new double[lowerValues.Length];
			// Both trend lines start from the first bar, so at least one bar is needed.
			double upVal = closePrices[0];
			double downVal = lowPrices[0];
			upTrend[0] = upVal;
			downTrend[0] = downVal;
			// upTrend is blank at the bar where a new fractal high appears, which breaks the line
			// there, while downTrend takes the new low at that same bar and never breaks.
			for (int i = 0; i < upperValues.Length; i++)
			{
				if (upperValues[i] != System.Double.NegativeInfinity)
				{
					upVal = upperValues[i];
					upTrend[i] = System.Double.NegativeInfinity;
				}
				else
				{
					upTrend[i] = upVal;
				}
				if (lowerValues[i] != System.Double.NegativeInfinity)
				{
					downVal = lowerValues[i];
				}
				downTrend[i] = downVal;
			}
			SetIndicatorValues(indicatorNames[0], upperValues);
			SetIndicatorValues(indicatorNames[1], lowerValues);
			SetIndicatorValues(indicatorNames[2], upTrend);
			SetIndicatorValues(indicatorNames[3], downTrend);
		}
	}
}
