/*
 * Reduces the displayed prices to a zigzag of swing highs and lows, where price must reverse by
 * the reversal fraction before a new point counts, then draws straight lines between those points.
 * BuildZigZag collects the points as display-relative bars in displayVector, fills a value for
 * every displayed bar by interpolation and passes both values and point bars to
 * SetIndicatorValues. SetLocalParams must run before Calculate so that reversalAmount and the
 * price type are current.
 */
using System;
using System.Collections;

namespace valrinex.prochart.studies
{
	public class ZigZagPercent : Study
	{
		internal const int UP = 1;
		internal const int DOWN = 2;

		protected internal override void InitializeIndicators()
		{
			SetDefaultName(defaultName);
			AddIndicator(indicatorNames[0], 1);
			AddProperty(propertyNames[0], 0.05);
			AddProperty(propertyNames[1], new PriceType(0));
		}
		public override void SetLocalParams(string s)
		{
			reversalAmount = GetDoubleProperty(propertyNames[0]);
			SetPriceType(GetPriceTypeProperty(propertyNames[1]));
		}
		public override void Calculate()
		{
			BuildZigZag();
		}
		protected internal void BuildZigZag()
		{
			displayVector = new ArrayList();
			double[] prices = GetPrices();
			ArrayList pointIndexes = new ArrayList();
			ArrayList pointValues = new ArrayList();
			// Only the displayed tail is scanned, and start is its first bar in the full array, so
			// the display count must be at least two for prices[start + 1] to exist.
			int start = prices.Length - dataHandler.GetDisplayCount();
			double firstPrice = prices[start];
			int direction;
			if (firstPrice > prices[start + 1])
			{
				direction = DOWN;
			}
			else
			{
				direction = UP;
			}
			double upThreshold = firstPrice * (1d + reversalAmount);
			double downThreshold = firstPrice * (1d - reversalAmount);
			pointIndexes.Add(0);
			pointValues.Add(prices[start]);
			double highPrice = prices[start];
			int highIndex = 0;
			double lowPrice = prices[start];
			int lowIndex = 0;
			// index walks the full array while displayIndex counts from zero at start, and points
			// are stored by displayIndex so they line up with the values array built below.
			for (int index = start + 1, displayIndex = 1; index < prices.Length; displayIndex++, index++)
			{
				// Bars holding negative infinity are skipped and leave the thresholds and extremes
				// unchanged.
				if (prices[index] != double.NegativeInfinity)
				{
					// Each new extreme moves both thresholds: going up to 100 with a fraction of
					// 0.05 sets the down threshold to 100 * 0.95 = 95, so only a price of 95 or
					// lower records 100 as a swing high.
					if (prices[index] >= upThreshold)
					{
						if (direction != UP)
						{
							pointIndexes.Add(lowIndex);
							pointValues.Add(lowPrice);
							highPrice = prices[index];
							highIndex = displayIndex;
						}
						upThreshold = prices[index];
						downThreshold = prices[index] * (1d - reversalAmount);
						direction = UP;
					}
					else if (prices[index] <= downThreshold)
					{
						if (direction != DOWN)
						{
							pointIndexes.Add(highIndex);
							pointValues.Add(highPrice);
							lowPrice = prices[index];
							lowIndex = displayIndex;
						}
						upThreshold = prices[index] * (1d + reversalAmount);
						downThreshold = prices[index];
						direction = DOWN;
					}
					// Extremes are tracked on every valid bar, not only on crossings, so the
					// recorded point is the true high or low between reversals.
					if (prices[index] <= lowPrice)
					{
						lowPrice = prices[index];
						lowIndex = displayIndex;
					}
					if (prices[index] >= highPrice)
					{
						highPrice = prices[index];
						highIndex = displayIndex;
					}
				}
			}
			// The unfinished leg gets its extreme unless that bar is already the last point, and
			// the last displayed bar is then always added so the line reaches the right edge.
			double lastPrice = prices[prices.Length - 1];
			if (direction == UP)
			{
				if (lastPrice <= highPrice)
				{
					if (!pointIndexes[pointIndexes.Count - 1].Equals(highIndex))
					{
						pointIndexes.Add(highIndex);
						pointValues.Add(highPrice);
					}
				}
			}
			else
			{
				if (lastPrice > lowPrice)
				{
					if (!pointIndexes[pointIndexes.Count - 1].Equals(lowIndex))
					{
						pointIndexes.Add(lowIndex);
						pointValues.Add(lowPrice);
					}
				}
			}
			pointIndexes.Add(dataHandler.GetDisplayCount() - 1);
			pointValues.Add(lastPrice);
			displayVector.Clear();
			for (int point = 0; point < pointIndexes.Count; point++)
			{
				double x = Convert.ToDouble(pointIndexes[point]);
				double y = (double)pointValues[point];
				displayVector.Add(new Study.XY(x, y));
			}
			// Each segment fills bars from its start up to its end, excluding the end, so points
			// (2, 10) and (6, 18) give slope 2 and values 10, 12, 14 and 16 at bars 2 to 5. The
			// final bar is set separately because no segment covers it.
			double[] values = new double[GetDisplayCount()];
			ILOG.J2CsMapping.Collections.IIterator iterator = new ILOG.J2CsMapping.Collections.IteratorAdapter(displayVector.GetEnumerator());
			Study.XY previous = (Study.XY)iterator.Next();
			while (iterator.HasNext())
			{
				double startY = previous.y;
				double startX = previous.x;
				Study.XY current = (Study.XY)iterator.Next();
				double endY = current.y;
				double endX = current.x;
				double slope = (endY - startY) / (endX - startX);
				for (int bar = (int)startX; bar < (int)endX; bar++)
				{
					values[bar] = startY + (bar - (int)startX) * slope;
				}
				previous = current;
			}
			values[values.Length - 1] = ((Study.XY)displayVector[displayVector.Count - 1]).y;
			int[] pointBars = new int[displayVector.Count];
			for (int point = 0; point < pointBars.Length; point++)
			{
				pointBars[point] = (int)((Study.XY)displayVector[point]).x;
			}
			SetIndicatorValues(indicatorNames[0], values, pointBars);
		}
		protected internal double reversalAmount = 0.05;
		protected internal ArrayList displayVector = null;
		public ZigZagPercent()
		{
		}
	}
}
