/*
 * Finds triangle, wedge and channel formations by fitting least-squares lines to bar midpoints
 * over sliding windows, and leaves the acceptance test for each candidate to subclasses through
 * MeetsSpec. Calculate runs the steps in a fixed order. CalculateRegressions fills the shared
 * channels list, using the highs, lows and extremes that GetZigZagPrices caches. The per-bar flag
 * arrays are then built, and PopulatePatternInfo scores each Wedge from buy and sell signal
 * strength. Wedge.SetOutlines reads the outer highs, lows and extremes by absolute bar index, so
 * those caches must be filled before any Wedge is built. Draw, DrawPrediction, GenerateTrendlines
 * and GetPseudoPatternDefinition only read channels afterwards. The last interval, duration and
 * symbol are remembered, so a recalculation on unchanged data only looks for a newer formation.
 */
using System;
using ILOG.J2CsMapping.Collections;
using valrinex.prochart.chart;
using System.Collections;
using ILOG.J2CsMapping.Text;
using valrinex.prochart.tools;
using net.awt;

namespace valrinex.prochart.studies.patterns
{
	public abstract class StatisticalTriangleBase:ChartPattern
	{
		/// <summary>
		/// CheckConvergence accepts a window only when the slope of the bars' spread around the
		/// regression line is below minus this amount; at 0, any shrinking spread qualifies.
		/// </summary>
		internal double convergenceAmt = 0;
		/// <summary>
		/// Accepted formations. After a full scan the latest one sits at index 0 and older ones
		/// follow from left to right. The list is null until the first Calculate, and a full scan
		/// replaces it with a new list.
		/// </summary>
		internal System.Collections.ArrayList channels = null;
		/// <summary>
		/// Cached by GetZigZagPrices on every recalculation and indexed by absolute bar number by
		/// the helpers below and by Wedge.SetOutlines.
		/// </summary>
		internal double[] highs;
		internal double[] lows;
		internal double[] prices;
		/// <summary>
		/// Interval, duration and symbol of the last full scan; -1 forces the next
		/// CalculateRegressions to rescan everything.
		/// </summary>
		private int lastInterval = - 1;
		private int lastDuration = - 1;
		private System.String lastSymbol = "";
		/// <summary>
		/// Extremes over the whole trimmed series. Their range divided by the bar count gives the
		/// "average move per bar" used to normalise slopes.
		/// </summary>
		internal double highestHigh = System.Double.MinValue;
		internal double lowestLow = System.Double.MaxValue;
		/// <summary>
		/// HasWeirdOutliers rejects a window when any gap between consecutive bars is larger than
		/// this fraction of the widest bar range.
		/// </summary>
		private double maxGapVal = 0.5;
		/// <summary>
		/// Number of bars past a window's end at which candidate outlines are checked against the
		/// projected regression line.
		/// </summary>
		internal readonly int TRI_PROJECTION = 6;
		
		/// <summary>
		/// Subclass acceptance test, applied after the outlines, classification and breakout state
		/// of the candidate have been set.
		/// </summary>
		protected internal abstract bool MeetsSpec(Wedge w);
		
		protected internal override void  InitializeIndicators()
		{
			SetDefaultName(defaultName);
			
			// Registers the single line indicator whose colour and width are used for every
			// outline drawn below.
			Indicator newIndie = new Indicator(this, indicatorNames[0]) { colorIndex = 1 };
			AddIndicator(newIndie);
			newIndie.SetLineWidth(2);
		
			// Defaults are the minimum window (7 bars), the maximum window (50 bars) and the
			// dataset setting; SetLocalParams reads them back under the same property names.
			AddProperty(propertyNames[0], 7);
			AddProperty(propertyNames[1], 50);
			AddProperty(propertyNames[4], new CompleteDataset(1));
		}
		
		public override void  SetLocalParams(System.String s)
		{
			// Windows shorter than 7 bars are never searched, whatever the stored property says.
			minWindowSize = GetIntegerProperty(propertyNames[0]);
			if (minWindowSize < 7)
				minWindowSize = 7;
			maxWindowSize = GetIntegerProperty(propertyNames[1]);
			object o = GetProperty(propertyNames[4]);
			CompleteDataset cds = null;
			// The dataset property may hold either digit text or a CompleteDataset object; both
			// are normalised to a CompleteDataset and written back into the parameter set.
			if (o is System.String)
			{
				cds = new CompleteDataset(System.Int32.Parse((System.String) GetProperty(propertyNames[4])));
			}
			else if (o is CompleteDataset)
			{
				cds = (CompleteDataset) o;
			}
			GetPropertySet().parameters[2] = cds;
			howManyBars = cds.howManyBars;
			
			
			// A settings string ending in "-1" keeps the indicator's current colour; otherwise the
			// text after the last ';' is decoded as the colour.
			if (!s.EndsWith("-1"))
			{
				System.String colorPart = s.Substring(s.LastIndexOf(";") + 1);
				color = dataHandler.panel.commandProcessor.GetColorFromSaveString(colorPart);
				GetIndicator(indicatorNames[0]).SetColor(color);
			}
			else
			{
				color = GetIndicator(indicatorNames[0]).GetColor();
			}
			
			// With howManyBars at 0, CalculateRegressions stops after finding the single latest
			// formation instead of also scanning the older history.
			if (dataHandler.panel.isHeadless)
			{
				howManyBars = CompleteDataset.LATEST_BARS;
			}
			
			//need to recalculate now
			lastInterval = - 1;
			// Together with lastInterval, this makes the next CalculateRegressions treat the data
			// as new and run a full scan with the new parameters.
			lastDuration = - 1;
		}
		
		public override void  Calculate()
		{
			if (!needsRecalc)
				return ;
			// Dropping the ranker makes the Get*ConfirmationBars helpers build a fresh one against
			// the current data the first time they are called.
			signalStrengthRanker = null;
			
			CalculateRegressions();
			needsRecalc = false;
			
			// Both of these steps read channels, so they must follow CalculateRegressions.
			CalculateEmergingCompletedArrays();
			PopulatePatternInfo();
		
		}
		
		
		private void  CalculateEmergingCompletedArrays()
		{
			System.Int32 length = dataHandler.GetTrimmedClosePrices().Length;
			// One flag per trimmed bar. Each loop below is bounded by the array length as well, so
			// projections that run past the last bar are clipped.
			emergingAt = new bool[length];
			completeAt = new bool[emergingAt.Length];
			inPatternAt = new bool[emergingAt.Length];
			
			
			IIterator it = new IteratorAdapter(channels.GetEnumerator());
			while (it.HasNext())
			{
				Wedge w = (Wedge) it.Next();
				
				// inPatternAt covers start through extensionEnd inclusive, emergingAt covers start
				// through end inclusive, and completeAt covers the breakout bar up to but not
				// including extensionEnd. For example, with start 10, end 30, extensionEnd 36 and
				// completeAt 32, the three ranges are 10–36, 10–30 and 32–35.
				for (int i = w.start; i < inPatternAt.Length; i++)
				{
					if (i > w.extensionEnd)
						break;
					inPatternAt[i] = true;
				}
				
				for (int i = w.start; i < emergingAt.Length; i++)
				{
					if (i > w.end)
						break;
					
					emergingAt[i] = true;
				}
				if (w.completeAt != - 1)
				{
					for (int i = w.completeAt; i < completeAt.Length; i++)
					{
						if (i >= w.extensionEnd)
							break;
						
						completeAt[i] = true;
					}
				}
			}
		}
		
		private void  CalculateRegressions()
		{
			System.Int32 interval, duration;
			interval = dataHandler.chartInterval;
			duration = dataHandler.GetRequestedDuration();
			System.String symbol = dataHandler.GetISIN();
			
			close = GetZigZagPrices();
			
			// Each bar's high/low midpoint is the series that ExtractWedge regresses; the close
			// array only sets the length.
			double[] isects = new double[close.Length];
			for (int i = 0; i < isects.Length; i++)
			{
				isects[i] = (highs[i] + lows[i]) / 2;
			}
			int end = close.Length - 1;
			
			// If the interval, duration or symbol changed, the key is updated and control falls
			// through to a full scan; otherwise only a formation newer than the latest known one
			// is sought.
			if (interval != lastInterval || duration != lastDuration || !symbol.Equals(lastSymbol))
			{
				lastInterval = interval;
				lastDuration = duration;
				lastSymbol = symbol;
			}
			else
			{
				//get the last (latest) channelInfo
				Wedge lastChannel = null;
				// Picks the formation with the largest start, which is the most recent one.
				IIterator it = new IteratorAdapter(channels.GetEnumerator());
				while (it.HasNext())
				{
					Wedge channel = (Wedge) it.Next();
					if (lastChannel == null)
						lastChannel = channel;
					else
					{
						if (channel.start > lastChannel.start)
							lastChannel = channel;
					}
				}
				
				// An empty list also falls through to the full scan.
				if (lastChannel != null)
				{
					// New windows must start after the latest formation's start, or after its
					// projection end once it has broken out.
					int finish = lastChannel.start;
					if (lastChannel.completeAt != - 1)
					{
						finish = lastChannel.extensionEnd;
					}
					
					// Each outer pass moves the window end back by one bar, for up to
					// maxWindowSize/3 passes (16 passes for 50). Each inner pass tries window
					// lengths from longest to shortest, so the longest qualifying window at the
					// latest possible end wins.
					for (int j = 0; j < (maxWindowSize / 3); j++)
					{
						for (int i = maxWindowSize; i >= minWindowSize; i--)
						{
							if (end > i && (end - i) > finish)
							{
								Wedge wedge = ExtractWedge(end - i, end, isects);
								if (wedge != null)
								{
									if (MeetsSpec(wedge) == true)
									{
										//something completed atop this one
										if (lastChannel.completeAt != - 1)
										{
											// A completed formation is kept, and the new one is
											// inserted at index 0 as the latest.
											channels.Insert(0, wedge);
										}
										else
										{
											// An emerging formation is dropped only if the new
											// window starts inside its projection; either way the
											// new one is inserted at index 0.
											if (wedge.start < lastChannel.extensionEnd)
												Collections.Remove(channels, lastChannel);
											channels.Insert(0, wedge);
										}
										
										// Only one new formation is added per incremental pass.
										return ;
									}
								}
							}
						}
						end--;
					}
					
					//nothing new since calc'd earlier
					return ;
				}
			}
			
			// Full scan: first find the latest formation near the end of the series, using the
			// same longest-first search as above.
			channels = new System.Collections.ArrayList();
			
			end = close.Length - 1;
			Wedge endMark = null;
			
			for (int j = 0; j < (maxWindowSize / 3); j++)
			{
				for (int i = maxWindowSize; i >= minWindowSize; i--)
				{
					if (end > i)
					{
						Wedge wedge = ExtractWedge(end - i, end, isects);
						if (wedge != null)
						{
							if (MeetsSpec(wedge) == true)
							{
								Collections.Add(channels, wedge);
								
								if (howManyBars == CompleteDataset.LATEST_BARS)
								{
									return ;
								}
								
								endMark = wedge;
								
								// Setting i to 0 and j to maxWindowSize ends both loops after the
								// first accepted window; endMark remembers that window.
								i = 0;
								j = maxWindowSize;
							}
						}
					}
				}
				end--;
			}
			
			if (howManyBars == CompleteDataset.LATEST_BARS)
				return ;
			
			// The historical scan covers only bars left of the latest formation's start, or the
			// whole series if none was found.
			int leftEnd = close.Length;
			
			if (endMark != null)
				leftEnd = endMark.start;
			
			// Scans from left to right, trying the longest window first at each start bar. A
			// window must end before leftEnd and must not overlap an already accepted formation.
			for (int i = 0; i < leftEnd; i++)
			{
				for (int j = maxWindowSize; j >= minWindowSize; j--)
				{
					if (i + j < leftEnd)
					{
						Wedge wedge = ExtractWedge(i, i + j, isects);
						if (wedge != null)
						{
							if (MeetsSpec(wedge) == true && !OverlapsOtherWedges(wedge))
							{
								Collections.Add(channels, wedge);
								// Jumping i to extensionEnd (the loop then adds 1) stops the next
								// search from starting inside this formation's projection; j = 0
								// ends the length loop.
								i = wedge.extensionEnd;
								j = 0;
							}
						}
					}
				}
			}
		}
		
		//
		//	this method will determine if the current wedge(triangle?) overlaps an other wedge
		//
		//	this method is used when the algoritharm trys to extend the found wedges to include
		//	all wadges that exist
		//
		protected internal bool OverlapsOtherWedges(Wedge wedge)
		{
			// Compares only the inclusive start..end ranges and ignores extensions, and touching
			// ends count as an overlap. For example, [10,30] against [30,45] meets the second test
			// because 30 lies in 30..45.
			IIterator it = new IteratorAdapter(channels.GetEnumerator());
			
			int start = wedge.start;
			int end = wedge.end;
			
			while (it.HasNext())
			{
				Wedge wedge2 = (Wedge) it.Next();
				
				int start2 = wedge2.start;
				int end2 = wedge2.end;
				
				if (start >= start2 && end <= end2)
				{
					return true;
				}
				if (end <= end2 && end >= start2)
				{
					return true;
				}
				if (start2 >= start && start2 <= end)
				{
					return true;
				}
				if (end2 <= end && end2 >= start)
				{
					return true;
				}
			}
			
			return false;
		}
		
		protected internal override double[] GetZigZagPrices()
		{
			// Returns the trimmed closes unchanged. Its real work is refreshing the highs and lows
			// caches and the whole-series extremes that later slope normalisation depends on.
			prices = dataHandler.GetTrimmedClosePrices();
		
			highs = dataHandler.GetTrimmedHighs();
			lows = dataHandler.GetTrimmedLows();
			
			highestHigh = System.Double.MinValue;
			lowestLow = System.Double.MaxValue;
			
			// Loops over the length of lows and assumes highs has the same length. On an empty
			// series the extremes stay at MinValue and MaxValue.
			for (int i = 0; i < lows.Length; i++)
			{
				highestHigh = System.Math.Max(highestHigh, highs[i]);
				lowestLow = System.Math.Min(lowestLow, lows[i]);
			}
			
			return prices;
		}
		
		protected internal override bool PassesRules(System.Collections.ArrayList pips)
		{
			// Always rejects; the regression search in this class never consults pip lists.
			return false;
		}
		
		private Wedge ExtractWedge(int start, int end, double[] close)
		{
			// Returns null for rejected windows. The close argument here is the midpoint series
			// built in CalculateRegressions.
			if (HasWeirdOutliers(start, end))
				return null;
			
			
			double[] xVals = new double[end - start + 1];
			double[] yVals = new double[xVals.Length];
			
			int u = 0;
			for (int i = start; i <= end; i++, u++)
			{
				// x runs from 0 at the window start, so the fitted intercept is the line's value
				// at bar start and slope is the change per bar.
				xVals[u] = u;
				yVals[u] = close[i];
			}
			
			double[] lastValue = new double[1];
			double[] slp = new double[1];
			double[] intercept = new double[1];
			
			// Regress returns 1 on success or 0 for fewer than two points; this value is what the
			// Wedge stores as rSquared.
			double r = Regress(xVals, yVals, lastValue, slp, intercept);
			
			double[] wedgeSlopes = new double[2];
			try
			{
				//try to extend the lines until they converge, not before that
				net.awt.Point[] points = CheckConvergence(start, end, slp[0], intercept[0], wedgeSlopes);
				
				if (points != null)
				{
					Wedge newSup = new Wedge(this, start, end, slp[0], intercept[0], r);
					
					//			 horizontal center line should intersect high and low of
					//	wedge to form something approaching a rectangle
					if (!HighsAndLowsDistributedAroundRegressionLine(newSup.start, newSup.end, newSup.slope, newSup.intercept))
					{
						return null;
					}
					
					
					newSup.SetOutlines(points, wedgeSlopes);
					
					// if the regression line has too great a slope, this is not a good
					// pattern
					double pixelDiff = (highestHigh - lowestLow) / highs.Length;
					double bars = newSup.slope / pixelDiff;
					
					if (System.Math.Abs(bars) > 2)
					{
						return null;
					}
					
					
					return newSup;
				}
			}
			catch (System.Exception)
			{
			}
			return null;
		}
		
		private bool HasWeirdOutliers(int start, int end)
		{
			// max is the widest single bar range, max2 is the largest gap between one bar and the
			// previous one, and secondMax is the widest range among bars not tied with max.
			double max = 0;
			double max2 = 0;
			
			for (int i = start; i <= end; i++)
			{
				max = System.Math.Max(max, (highs[i] - lows[i]));
				
				try
				{
					// At bar 0, index -1 throws and the catch skips the gap test for that bar
					// only.
					if (lows[i] > highs[i - 1])
						max2 = System.Math.Max(max2, lows[i] - highs[i - 1]);
					else if (highs[i] < lows[i - 1])
						max2 = System.Math.Max(max2, lows[i - 1] - highs[i]);
				}
				catch (System.IndexOutOfRangeException)
				{
				}
			}
			
			double secondMax = 0;
			for (int i = start; i <= end; i++)
			{
				// Every bar whose range equals max is skipped, so ties for the widest bar are all
				// excluded from secondMax.
				if (highs[i] - lows[i] == max)
					continue;
				
				secondMax = System.Math.Max(secondMax, (highs[i] - lows[i]));
			}
			
			// For example, ranges 4, 2 and 2 give 4/2 = 2 > 1.8, so the window is rejected. If
			// every bar has the same nonzero range, secondMax stays 0, the ratio is infinite and
			// the window is rejected. If all ranges are zero, the NaN ratio fails the test and
			// only the gap check decides.
			if ((max / secondMax) > 1.8)
				return true;
			else if (max2 > max * maxGapVal)
				return true;
			
			return false;
		}
		
		private bool HighsAndLowsDistributedAroundRegressionLine(int start, int end, double slope, double intercept)
		{
			//		horizontal center line should intersect high and low of
			//	wedge to form something approaching a rectangle
			
			int thres = (end - start) / 4;
			
			
			int highCntr = 0;
			int lowCntr = 0;
			for (int i = start; i <= end; i++)
			{
				// The line is evaluated at x = i - start, matching the relative x values used when
				// it was fitted in ExtractWedge.
				double lineValue = intercept + slope * (i - start);
				if (highs[i] > lineValue)
					highCntr++;
				
				
				if (lows[i] < lineValue)
					lowCntr++;
			}
			
			if (highCntr > thres && lowCntr > thres)
				return true;
			
			return false;
		}
		
		private double SumOfDifferences(int start, int end, double[] vals)
		{
			double[] highs = dataHandler.GetTrimmedHighs();
			double[] lows = dataHandler.GetTrimmedLows();
			
			double startValue = vals[start];
			double endValue = vals[end];
			
			//eqn of line from start to end
			double lineSlope = (endValue - startValue) / (end - start);
			
			double sumVals = 0;
			for (int x = start, y = 0; x <= end; x++, y++)
			{
				double corrX = startValue + (y * lineSlope);
				double diffHigh = highs[x] - corrX;
				double diffLow = lows[x] - corrX;
				
				if (System.Math.Abs(diffHigh) > System.Math.Abs(diffLow))
				{
					sumVals += diffHigh;
				}
				else
				{
					sumVals += diffLow;
				}
			}
			
			return sumVals;
		}
		
		private double GetWindowStandardDeviation(double[] yVals, int start, int end)
		{
			double mean = 0;
			for (int i = start; i <= end; i++)
			{
				mean += yVals[i];
			}
			mean = mean / (end - start);
			
			double stdSum = 0;
			for (int i = start; i <= end; i++)
			{
				double deviation = (yVals[i] - mean);
				stdSum += (deviation * deviation);
			}
			return System.Math.Sqrt((stdSum / (end - start)));
		}
		
		protected internal net.awt.Point[] CheckConvergence(int start, int end, double slope, double intercept, double[] wedgeSlopes)
		{
			//price - correspondding ç value
			//if it's positive
			//and consistently increasing, plot a support line
			
			//if the price - corresponding ç value
			//is negative and consistently increasing, plot a resistance line
			
			//if the rate of increase of points outside the channle is greater for either
			//the bottom or the top then pattern is said to converge
			double[] posdiff = new double[end - start + 1];
			double[] posdiff_top = new double[posdiff.Length];
			double[] redundant_bottom = new double[posdiff.Length];
			double[] posdiffIndex = new double[posdiff.Length];
			
			//for highs......................
			for (int i = start, u = 0; i <= end; i++, u++)
			{
				// posdiff is the bar's farther extreme from the regression line, posdiff_top is
				// how far the high sits above the line, and redundant_bottom is how far the low
				// sits below it.
				double y = intercept + slope * u;
				posdiff[u] = System.Math.Max(System.Math.Abs(highs[i] - y), System.Math.Abs(lows[i] - y));
				posdiff_top[u] = highs[i] - y;
				redundant_bottom[u] = y - lows[i];
				posdiffIndex[u] = u;
			}
			
			//also for top points, projec regression to the right, to see how
			//far the lies are from this regression
			
			double pjex = intercept + slope * (end - start + TRI_PROJECTION);
			
			double[] spreadIntercept = new double[1];
			double[] slp = new double[1];
			double[] spreadLastValue = new double[1];
			// Only the slope of spread against bar position is read. A negative slope means the
			// bars tighten around the line as the window advances.
			Regress(posdiffIndex, posdiff, spreadLastValue, slp, spreadIntercept);
			
			double testSlope = slp[0];
			
			if (testSlope < - convergenceAmt)
			{
				//find the two consecutive high pips I want for my high's line
				
				//Find the local max, and the next largest point after that
				int maxDeltaIndex1 = start + MaxIndex(posdiff_top);
				int maxDeltaIndex2 = start + NextIndex(posdiff_top, maxDeltaIndex1 - start);
				
				
				wedgeSlopes[0] = FindTopSlope(highs, start, end, maxDeltaIndex1, slope, slope, pjex);
				
				//also for bottom points
				int maxDeltaIndex3 = start + MaxIndex(redundant_bottom);
				int maxDeltaIndex4 = start + NextIndex(redundant_bottom, maxDeltaIndex3 - start);
				
				// Only the primary anchors define the outline slopes; the secondary anchors are
				// just passed on in the returned points.
				wedgeSlopes[1] = FindBottomSlope(lows, start, end, maxDeltaIndex3, slope, slope, pjex);
				
				if (System.Double.IsNaN(wedgeSlopes[1]) || System.Double.IsNaN(wedgeSlopes[0]))
				{
					return null;
				}
				
				// Each Point packs an anchor pair, with x as the primary bar and y as the
				// secondary bar. SetOutlines unpacks them in that form.
				net.awt.Point[] points = new net.awt.Point[2];
				points[0] = new net.awt.Point(maxDeltaIndex1, maxDeltaIndex2);
				points[1] = new net.awt.Point(maxDeltaIndex3, maxDeltaIndex4);
				
				return points;
			}
			
			return null;
		}
		
		//try to find a slope steeper than regessionSlope so that it does not intersect the
		// old high lines internal to this pattern, since I know it does not  meet them
		// (if it did, then it would have a higher deviation)
		internal double FindTopSlope(double[] arr, int start, int end, int maxDeltaIndex, double regressionSlope, double startingSlope, double projectedRegressionValue)
		{
			// Keeps the least steep of the candidate slopes that fall faster than the regression
			// line.
			double slope = System.Double.NegativeInfinity;
			int thres = (end - start) / 2;
			
			for (int i = start; i <= end; i++)
			{
				// Only bars more than half the window span away from the anchor are paired with
				// it. For example, for bars 0..20 with the anchor at 3, only bars 14..20 are used.
				if (System.Math.Abs(maxDeltaIndex - i) > thres)
				{
					double meSlope = (arr[maxDeltaIndex] - arr[i]) / (maxDeltaIndex - i);
					if (meSlope < regressionSlope)
					{
						// The candidate line, extended to TRI_PROJECTION bars past the end, must
						// still lie above the projected regression value, so the top outline has
						// not crossed the centre line by then.
						if (arr[maxDeltaIndex] + meSlope * (end + TRI_PROJECTION - maxDeltaIndex) > projectedRegressionValue)
							slope = System.Math.Max(slope, meSlope);
					}
				}
			}
			
			//significanly higher volatiltiy than that of the range I am looking at
			// probably indicates the dominance of some other pattern
			if (slope == System.Double.NegativeInfinity)
			{
				return System.Double.NaN;
			}
			
			double val = highs[maxDeltaIndex];
			
			// The chosen line must lie on or above every high in the window; one high above it
			// returns NaN, which makes CheckConvergence reject the window.
			for (int i = start; i <= end; i++)
			{
				double thisY = val + (slope * (i - maxDeltaIndex));
				
				if (highs[i] > thisY)
					return System.Double.NaN;
			}
			return slope;
		}
		
		internal double FindBottomSlope(double[] arr, int start, int end, int maxDeltaIndex, double regressionSlope, double startingSlope, double projectedRegressionValue)
		{
			// Mirror of FindTopSlope: keeps the least steep slope that rises faster than the
			// regression line, stays below the projected regression value, and lies on or below
			// every low.
			double slope = System.Double.PositiveInfinity;
			int thres = (end - start) / 2;
			
			for (int i = start; i <= end; i++)
			{
				if (System.Math.Abs(maxDeltaIndex - i) > thres)
				{
					double meSlope = (arr[maxDeltaIndex] - arr[i]) / (maxDeltaIndex - i);
					
					if (meSlope > regressionSlope)
					{
						if (arr[maxDeltaIndex] + meSlope * (end + TRI_PROJECTION - maxDeltaIndex) < projectedRegressionValue)
							slope = System.Math.Min(slope, meSlope);
					}
				}
			}
			
			//significanly higher volatiltiy than that of the range I am looking at
			// probably indicates the dominance of some other pattern
			if (slope == System.Double.PositiveInfinity)
			{
				return System.Double.NaN;
			}
			
			double val = lows[maxDeltaIndex];
			
			for (int i = start; i <= end; i++)
			{
				double thisY = val + (slope * (i - maxDeltaIndex));
				
				if (lows[i] < thisY)
					return System.Double.NaN;
			}
			return slope;
		}
		
		//calculate the max of a dataset
		internal int MaxIndex(double[] arr)
		{
			// Returns the first index of the largest value, so ties keep the earliest bar; an
			// empty array gives -1.
			int maxIndex = - 1;
			double max = System.Double.MinValue;
			for (int i = 0; i < arr.Length; i++)
			{
				if (arr[i] > max)
				{
					maxIndex = i;
					max = arr[i];
				}
			}
			return maxIndex;
		}
		
		
		internal int NextIndex(double[] arr, int highestIndex)
		{
			// Works on a copy so the caller's array is untouched. Blanking the top index to
			// MinValue makes MaxIndex return the second-largest entry.
			double[] tmp = new double[arr.Length];
			for (int i = 0; i < tmp.Length; i++)
				tmp[i] = arr[i];
			tmp[highestIndex] = System.Double.MinValue;
			return MaxIndex(tmp);
		}
		
		//performs linear regression on a dataset
		protected internal double Regress(double[] X, double[] Y, double[] lastValue, double[] slp, double[] intrcpt)
		{
			double sumY = 0;
			double sumXY = 0;
			double sumX = 0;
			double sumX2 = 0;
			int n;
			n = Y.Length;
			
			for (int i = 0; i < Y.Length; i++)
			{
				// sumY collects X and sumX collects Y, so the two formulas below are the standard
				// least-squares slope and intercept of Y on X.
				sumY += X[i];
				sumX += Y[i];
				
				sumX2 += X[i] * X[i];
				
				sumXY += X[i] * Y[i];
			}
			
			// With fewer than two points the output arrays are left untouched and 0 is returned.
			if (n < 2.0)
			{
				return 0;
			}
			double slope = (n * sumXY - sumY * sumX) / (n * sumX2 - sumY * sumY);
			double interc = (sumX * sumX2 - sumXY * sumY) / (n * sumX2 - sumY * sumY);
			
			// lastValue receives the fitted value at the last X.
			lastValue[0] = interc + slope * X[X.Length - 1];
			intrcpt[0] = interc;
			slp[0] = slope;
			
			return 1;
		}
		
		public override void  Draw(Graphics g, bool t)
		{
			// Drawing is skipped while a calculation is flagged as running; a pending
			// recalculation runs first.
			if (calculating)
				return ;
			if (needsRecalc)
			{
				Calculate();
			}
			
			// Pick rectangles and the pattern table are rebuilt on every draw, so hit testing
			// always matches what is currently on screen.
			Collections.Clear(pickRectangles);
			patternTable.Clear();
			int end = dataHandler.GetTrimmedClosePrices().Length - 1;
			
			GeometryTransform gt = GetTransform();
			
			Indicator ind = GetIndicator(indicatorNames[0]);
			
			if (color == null)
				color = ind.GetColor();
			
			gc.SetLineColor(color);
			gc.SetFillColor(color);
			
			gc.SetLineWidth(ind.lineWidth);
			
			for (int i = 0; i < channels.Count; i++)
			{
				Wedge w = (Wedge) channels[i];
				
				net.awt.Point a = gt.Point(w.start, w.topStart);
				net.awt.Point b = gt.Point(w.end, w.topEnd);
				
				
				// The solid top and bottom outlines run from start to end; the dashed projections
				// (line style 1) continue them to extensionEnd.
				gc.DrawLine(g, a, b);
				
				a = gt.Point(w.start, w.bottomStart);
				b = gt.Point(w.end, w.bottomEnd);
				
				gc.DrawLine(g, a, b);
				
				// The left edge of the pick box is taken from the bottom outline's start point
				// before a is reused.
				int xStart = a.x;
				
				gc.SetLineStyle(Gc.LINE_DOT);
				a = gt.Point(w.end, w.bottomEnd);
				b = gt.Point(w.extensionEnd, w.bottomExtension);
				gc.DrawLine(g, a, b);
				a = gt.Point(w.end, w.topEnd);
				b = gt.Point(w.extensionEnd, w.topExtension);
				gc.DrawLine(g, a, b);
				
				
				gc.SetLineStyle(- 1);
				
				int xEnd = a.x;
				
				// The box spans from the higher top-outline end to the lower bottom-outline end,
				// with y flipped through maxY as OverPatternLines also does.
				int y1 = gc.GetGlobals().maxY - gt.Point(0.0, System.Math.Max(w.topStart, w.topEnd)).y;
				int y2 = gc.GetGlobals().maxY - gt.Point(0.0, System.Math.Min(w.bottomStart, w.bottomEnd)).y;
				
				net.awt.Rectangle r = new net.awt.Rectangle(xStart, y1, xEnd - xStart, y2 - y1);
				
				Collections.Add(pickRectangles, r);
				// Maps each pick box to its formation's PatternInfo so a click can find the
				// pattern.
				patternTable[r] = w.patternInfo;
				// The prediction box is drawn only for the formation at index 0, and only when it
				// has broken out and its projection ends within the last 10 bars.
				if (w.extensionEnd > (end - 10) && w.completeAt != - 1 && channels[0] == w)
				{
					DrawPredictionRectangle(g, w, gt);
				}
			}
		}
		
		public override void  DrawPrediction(Graphics g, int x)
		{
			Wedge w = null;
			IIterator it = new IteratorAdapter(channels.GetEnumerator());
			while (it.HasNext())
			{
				w = (Wedge) it.Next();
				// Shows the box of the first formation whose start..end range contains bar x.
				if (x >= w.start && x <= w.end)
				{
					DrawPredictionRectangle(g, w, GetTransform());
					return ;
				}
			}
		}
		
		private void  DrawPredictionRectangle(Graphics g, Wedge w, GeometryTransform gt)
		{
			net.awt.Point p1, p2;
			
			net.awt.Point[] p = GetPredictionRectangle(w, gt);
			
			p1 = p[0];
			p2 = p[1];
			
			net.awt.Color c = gc.GetFillColor();
			// Fills with the current fill colour at alpha 80 and restores the opaque colour
			// afterwards, so later fills are unaffected.
			net.awt.Color t = new net.awt.Color(c.GetRed(), c.GetGreen(), c.GetBlue(), 80);
			
			gc.SetFillColor(t);
			gc.FillRect(g, p1, p2);
			gc.SetFillColor(c);
		}
		
		private net.awt.Point[] GetPredictionRectangle(Wedge w, GeometryTransform gt)
		{
			double[] p = GetUntransformedPrediction(w);
			net.awt.Point p1 = gt.Point(p[0], p[1]);
			net.awt.Point p2 = gt.Point(p[2], p[3]);
			
			net.awt.Point[] points = new net.awt.Point[2];
			points[0] = p1;
			points[1] = p2;
			return points;
		}
		
		private double[] GetUntransformedPrediction(Wedge w)
		{
			int x1 = w.completeAt;
			// The box starts at the breakout bar and is as wide as the formation's own span.
			int x2 = w.completeAt + (w.end - w.start);
			
			// The near edge lies at this fraction of the pattern height beyond the breakout,
			// chosen by formation type, regression slope sign and breakout direction; 0.62 applies
			// when no type flag is set.
			double topVal = 0.62;
			if (w.isTriangle)
			{
				if (w.slope > 0)
				{
					if (w.breaksUp)
					{
						topVal = 0.75;
					}
					else
					{
						topVal = 0.68;
					}
				}
				else
				{
					if (w.breaksUp)
					{
						topVal = 0.84;
					}
					else
					{
						topVal = 0.54;
					}
				}
			}
			else if (w.isWedge)
			{
				if (w.slope > 0)
				{
					if (w.breaksUp)
					{
						topVal = 0.7;
					}
					else
					{
						topVal = 0.3;
					}
				}
				else
				{
					if (w.breaksUp)
					{
						topVal = 0.84;
					}
					else
					{
						topVal = 0.54;
					}
				}
			}
			else if (w.isChannel)
			{
				if (w.breaksUp)
					topVal = 0.64;
				else
					topVal = 0.47;
			}
			
			
			double[] p = new double[4];
			
			if (w.breaksUp)
			{
				p[0] = x1;
				// The far edge always lies two pattern heights from the breakout. For example, a
				// rising-slope triangle that breaks up at 100 with height 10 gives a box from
				// 107.5 to 120.
				p[1] = w.breakout + (w.patternHeight * topVal);
				p[2] = x2;
				p[3] = w.breakout + (w.patternHeight * 2.0);
			}
			else
			{
				p[0] = x1;
				p[1] = w.breakout - (w.patternHeight * topVal);
				p[2] = x2;
				p[3] = w.breakout - (w.patternHeight * 2.0);
			}
			return p;
		}
		
		public override PatternInfo GetLastPatternInfo()
		{
			try
			{
				// Returns null when there is no formation, because GetLastPattern then returns
				// null and the dereference is caught.
				return GetLastPattern().patternInfo;
			}
			catch (System.Exception)
			{
				return null;
			}
		}
		
		private Wedge GetLastPattern()
		{
			try
			{
				// Picks the formation with the greatest end; with ties the first one in list order
				// wins. Any exception, such as channels not yet being built, gives null.
				int max = 0;
				Wedge lastWedge = null;
				for (int i = 0; i < channels.Count; i++)
				{
					Wedge w = (Wedge) channels[i];
					if (w.end > max)
					{
						lastWedge = w;
						max = w.end;
					}
				}
				return lastWedge;
			}
			catch (System.Exception)
			{
				return null;
			}
		}
		
		public bool IsBuyPattern(Wedge w)
		{
			// Only completed formations that broke upward count as buy patterns.
			if (w.completeAt != - 1)
			{
				if (w.breaksUp)
				{
					return true;
				}
				else
				{
					return false;
				}
			}
			else
				return false;
		}
		
		private int GetConfirmationBars(Wedge p)
		{
			if (signalStrengthRanker == null)
				signalStrengthRanker = new SignalStrengthRanker(this);
			
			int closeLength = dataHandler.GetTrimmedClosePrices().Length;
			
			int count = 0;
			if (p.completeAt != - 1)
			{
				if (IsBuyPattern(p))
				{
					// For a completed formation, sums buy (or sell) strength from 3 bars before
					// the breakout through extensionEnd inclusive, clipped to the series end.
					for (int i = p.completeAt - 3; i < closeLength; i++)
					{
						if (i > p.extensionEnd)
							break;
						
						int crap =
							signalStrengthRanker.
							BuyStrengthAtIndex(i);
						count += crap;
					}
				}
				else
				{
					for (int i = p.completeAt - 3; i < closeLength; i++)
					{
						if (i > p.extensionEnd)
							break;
						
						int crap =
							signalStrengthRanker.
							SellStrengthAtIndex(i);
						count += crap;
					}
				}
			}
			else
			{
				int sellcount = 0;
				int buycount = 0;
				//unconfirmed pattern
				for (int i = closeLength - 5; i < closeLength; i++)
				{
					if (i > p.extensionEnd)
						break;
					
					int crap =
						signalStrengthRanker.
						SellStrengthAtIndex(i);
					int crapbuy =
						signalStrengthRanker.
						BuyStrengthAtIndex(i);
					sellcount += crap;
					buycount += crapbuy;
				}
				
				// The sign encodes the winning side. For example, buy 3 and sell 5 give -5, and a
				// tie such as 2 and 2 gives -2.
				if (buycount > sellcount)
					return buycount;
				return - sellcount;
			}
			
			return count;
		}
		
		private int GetSellConfirmationBars(Wedge p)
		{
			if (signalStrengthRanker == null)
				signalStrengthRanker = new SignalStrengthRanker(this);
			
			int closeLength = dataHandler.GetTrimmedClosePrices().Length;
			
			int count = 0;
			if (p.completeAt != - 1)
			{
				// Same window as GetConfirmationBars, but counts only sell strength for every
				// formation, including ones that broke upward.
				for (int i = p.completeAt - 3; i < closeLength; i++)
				{
					if (i > p.extensionEnd)
						break;
					
					int crap =
						signalStrengthRanker.
						SellStrengthAtIndex(i);
					count += crap;
				}
			}
			else
			{
				int sellcount = 0;
				//sell side unconfirmed pattern
				for (int i = closeLength - 5; i < closeLength; i++)
				{
					if (i > p.extensionEnd)
						break;
					
					int crap =
						signalStrengthRanker.
						SellStrengthAtIndex(i);
					sellcount += crap;
				}
				
				return sellcount;
			}
			
			return count;
		}
		
		private int GetBuyConfirmationBars(Wedge p)
		{
			if (signalStrengthRanker == null)
				signalStrengthRanker = new SignalStrengthRanker(this);
			
			int closeLength = dataHandler.GetTrimmedClosePrices().Length;
			
			int count = 0;
			if (p.completeAt != - 1)
			{
				// Same window as GetConfirmationBars, but counts only buy strength for every
				// formation.
				for (int i = p.completeAt - 3; i < closeLength; i++)
				{
					if (i > p.extensionEnd)
						break;
					
					int crap =
						signalStrengthRanker.
						BuyStrengthAtIndex(i);
					count += crap;
				}
			}
			else
			{
				int buycount = 0;
				//buy side unconfirmed pattern
				for (int i = closeLength - 5; i < closeLength; i++)
				{
					if (i > p.extensionEnd)
						break;
					
					int crap =
						signalStrengthRanker.
						BuyStrengthAtIndex(i);
					buycount += crap;
				}
				
				return buycount;
			}
			
			return count;
		}
		
		public override bool IsBuyPattern()
		{
			// Based on the formation with the latest end, not on the one at index 0.
			Wedge w = GetLastPattern();
			return w != null && IsBuyPattern(w);
		}
		
		public double LastPatternBreakoutAt()
		{
			Wedge w = GetLastPattern();
			// Negative infinity means no formation; an emerging formation returns its breakout
			// value of 0.
			if (w != null)
				return w.breakout;
			else
				return System.Double.NegativeInfinity;
		}
		
		public override int GetPatternLength()
		{
			Wedge w = GetLastPattern();
			// Inclusive bar count, so start 10 and end 30 give 21.
			if (w != null)
				return w.end - w.start + 1;
			else
				return 0;
		}
		
		public override System.Nullable<DateTime> GetPatternStart()
		{
			Wedge w = GetLastPattern();
			if (w != null)
				return TimeAtBar(w.start);
			else
				return null;
		}
		
		public override System.Nullable<DateTime> GetPatternEnd()
		{
			Wedge w = GetLastPattern();
			if (w != null)
				return TimeAtBar(w.end);
			else
				return null;
		}
		
		public override System.Nullable<DateTime> GetBreakoutTime()
		{
			return null;
		}
		
		protected internal override void PopulatePatternInfo(System.Object pattern)
		{
			Wedge w = (Wedge) pattern;
			
			PatternInfo patternInfo = new PatternInfo();
			patternInfo.pattern = w;
			
			patternInfo.patternStartIndex = w.start;
			patternInfo.patternEndIndex = w.end;
			
			patternInfo.patternLength = w.end - w.start + 1;
			
			patternInfo.patternStart = TimeAtBar(w.start);
			patternInfo.patternEnd = TimeAtBar(w.end);
			// A formation is emerging while no close beyond its projected outlines has been found.
			patternInfo.isEmerging = w.completeAt == - 1;
			patternInfo.patternName = GetDefaultName();
			patternInfo.buyPattern = IsBuyPattern(w);
			
			patternInfo.sellSignals = GetSellConfirmationBars(w);
			patternInfo.buySignals = GetBuyConfirmationBars(w);
			
			patternInfo.isAscending = w.isAscending;
			patternInfo.isDescending = w.isDescending;
			
			
			// for unconfirmed patterns; if the signal strength is negative it means there's too much
			// uncertainty in the signal tailing the pattern and so the pattern is not actionable
			
			// if the signal strength is positive, it's providing positive support for the emerging pattern,
			// hence it is a stronger, more actionable pattern
			int confirmationBars = GetConfirmationBars(w);
			// A negative count means sell strength won, so the pattern is marked as a sell and the
			// count is stored as a positive number; a zero count leaves both fields as they were.
			if (confirmationBars < 0)
			{
				patternInfo.buyPattern = false;
				patternInfo.confirmationBars = - confirmationBars;
			}
			else if (confirmationBars > 0)
			{
				patternInfo.confirmationBars = confirmationBars;
				patternInfo.buyPattern = true;
			}
			
			
			// For a completed formation, the breakout direction overrides whatever the signal
			// counts decided above.
			if (!patternInfo.isEmerging)
			{
				patternInfo.breakoutAt = w.breakout;
				//for buy pattern basis
				patternInfo.breakoutTime = TimeAtBar(w.completeAt);
				patternInfo.breakoutIndex = w.completeAt;
				patternInfo.buyPattern = w.breaksUp;
			}
			
			//this section computes the stars used for ranking patterns, derived from
			//the ratio of buy/sell signals in the patterns to the bars
			int barsProportion = 0;
			int len = patternInfo.patternLength / 3;
			
			
			// Every completed formation takes this branch because breakoutAt was just set from
			// w.breakout. For example, a 21-bar formation gives len = 7 + 3 = 10, and 6 buy
			// signals give 0.6 × 4 = 2.4, which rounds to 2 stars.
			if (patternInfo.breakoutAt != System.Double.NegativeInfinity)
			{
				len += 3;
				
				if (patternInfo.buyPattern)
				{
					double m = (patternInfo.buySignals / (double) len);
					barsProportion = (int) System.Math.Round(m * 4, System.MidpointRounding.AwayFromZero);
				}
				else
				{
					double m = (patternInfo.sellSignals / (double) len);
					barsProportion = (int) System.Math.Round(m * 4, System.MidpointRounding.AwayFromZero);
				}
			}
			else
			{
				// For example, 21 bars give len = (7 + 5) / 2 = 6, and a buy/sell difference of 3
				// gives 0.5 × 4 = 2 stars; with away-from-zero rounding, 2.5 becomes 3.
				len += 5;
				len /= 2;
				
				double m = System.Math.Abs(patternInfo.buySignals - patternInfo.sellSignals) / (double) len;
				barsProportion = (int) System.Math.Round(m * 4, System.MidpointRounding.AwayFromZero);
			}
			
			
			patternInfo.stars = barsProportion;
			
			// Stars are capped at 4, which GetPseudoPatternDefinition relies on for its
			// fixed-width rating.
			patternInfo.stars = System.Math.Min(patternInfo.stars, 4);
			
			if (w.completeAt == - 1 && patternInfo.stars > 0)
			{
				//
				//OVERRIDE breakout and isBuy for emerging patterns, since this pattern could still complete
				patternInfo.breakoutAt = System.Double.PositiveInfinity;
				// Ties between buy and sell signals resolve to a sell.
				patternInfo.buyPattern = patternInfo.buySignals > patternInfo.sellSignals;
			}
			
			w.patternInfo = patternInfo;
		}
		
		protected internal override bool OverPatternLines(net.awt.Point p, PatternInfo patternInfo)
		{
			Wedge w = (Wedge) patternInfo.pattern;
			
			int maxY = gc.GetGlobals().maxY;
			
			GeometryTransform gt = GetTransform();
			
			net.awt.Point a = gt.Point(w.start, w.bottomStart);
			net.awt.Point b = gt.Point(w.end, w.bottomEnd);
			// Works in screen pixels and extends the outline lines beyond start and end. The mouse
			// y is flipped through maxY to match, and a point within 10 pixels of either outline
			// counts as a hit.
			double slopeBottom = (b.y - a.y) / ((double) (b.x - a.x));
			double yBottom = a.y + slopeBottom * (p.x - a.x);
			
			if (System.Math.Abs(yBottom - (maxY - p.y)) < 10.0)
				return true;
			
			a = gt.Point(w.start, w.topStart);
			b = gt.Point(w.end, w.topEnd);
			double slopeTop = (b.y - a.y)/((double) (b.x - a.x));
			double yTop = a.y + slopeTop * (p.x - a.x);
			
			if (System.Math.Abs(yTop - (maxY - p.y)) < 10.0)
				return true;
			
			return false;
		}
		
		protected internal override void PopulatePatternInfo()
		{
			IIterator it = new IteratorAdapter(channels.GetEnumerator());
			while (it.HasNext())
			{
				PopulatePatternInfo(it.Next());
			}
		}
		
		
		
		protected internal override void GenerateTrendlines(bool lastPatternOnly)
		{
			if (!lastPatternOnly && pickedPatternInfo == null)
				return ;
			
			FinanceChart innerChart = dataHandler.panel.innerChart;
			Wedge w = null;
			
			if (lastPatternOnly)
			{
				// The formation at index 0 is taken as the latest one, as in Draw.
				if (channels.Count > 0)
					w = (Wedge) channels[0];
			}
			else
			{
				IIterator it = new IteratorAdapter(channels.GetEnumerator());
				while (w == null && it.HasNext())
				{
					Wedge a = (Wedge) it.Next();
					// Matches by reference to the PatternInfo object that was picked.
					if (a.patternInfo == pickedPatternInfo)
					{
						w = a;
					}
				}
			}
			
			if (w == null)
				return ;
			
			//calculate a start point
			//
			Datum start = new Datum(TimeAtBar(w.start).Value.Ticks / 10000, w.topStart, null);
			Datum end = new Datum(TimeAtBar(w.end).Value.Ticks / 10000, w.topEnd, null);
			
			// Only the solid start-to-end outlines become trendlines; the projections are not
			// included.
			Trendline newSup = new Trendline(start, end, 0, color, dataHandler.panel, 1);
			newSup.extendLeft = false;
			newSup.extendRight = false;
			newSup.useLabel = false;
			newSup.descriptionString = GetDefaultName();
			
			newSup.lineWidth = GetIndicator(indicatorNames[0]).lineWidth;
			innerChart.AddForegroundDrawObject(newSup, 1);
			
			start = new Datum(TimeAtBar(w.start).Value.Ticks / 10000, w.bottomStart, null);
			end = new Datum(TimeAtBar(w.end).Value.Ticks / 10000, w.bottomEnd, null);
			
			newSup = new Trendline(start, end, 0, color, dataHandler.panel, 1);
			newSup.extendLeft = false;
			newSup.extendRight = false;
			newSup.useLabel = false;
			newSup.descriptionString = GetDefaultName();
			
			newSup.lineWidth = GetIndicator(indicatorNames[0]).lineWidth;
			innerChart.AddForegroundDrawObject(newSup, 1);
			
			// In headless mode the trendlines are added without a redraw.
			if (!dataHandler.panel.isHeadless)
				dataHandler.panel.RedrawChart();
		}
		
		public override System.String GetPseudoPatternDefinition()
		{
			return GetPseudoPatternDefinition(GetLastPattern());
		}
		
		protected internal System.String GetPseudoPatternDefinition(Wedge w)
		{
			if (w == null)
				return null;
			
			System.Text.StringBuilder stb = new System.Text.StringBuilder();
			
			PatternInfo pinfo = w.patternInfo;
			System.String type = GetType().FullName;
			// Keeps the part of the full type name after "patterns.", which is also appended as
			// the last field.
			type = type.Substring(type.LastIndexOf("patterns.") + 9);
			System.String meta = type;
			
			System.String wedgeStr = Strings.GetString("ChartPattern.symmetrical");
			// If both the ascending and descending flags are set, or neither is, the formation is
			// labelled symmetrical.
			if (pinfo.isAscending && !pinfo.isDescending)
				wedgeStr = Strings.GetString("ChartPattern.ascending");
			else if (pinfo.isDescending && !pinfo.isAscending)
				wedgeStr = Strings.GetString("ChartPattern.descending");
			
			meta = wedgeStr + " " + meta;
			
			if (pinfo.breakoutAt != System.Double.NegativeInfinity)
			{
				if (pinfo.buyPattern)
				{
					meta += "|" + Strings.GetString("ChartPattern.bullish");
				}
				else
				{
					meta += "|" + Strings.GetString("ChartPattern.bearish");
				}
			}
			// The rating is "*" followed by the star count as "*" and padding as "x" up to four
			// characters. For example, 2 stars give "|***xx".
			meta += "|*";
			int i = 0;
			for (i = 0; i < pinfo.stars && i < 4; i++)
			{
				meta += "*";
			}
			for (int j = i; j < 4; j++)
			{
				meta += "x";
			}
			
			stb.Append(meta);
			stb.Append("^");
			
			DummyFormat fmt = DummyFormat.GetInstance();
			// nf and fmt refer to the same instance, so the pattern, the '.' separator and the
			// digit limit all configure the one formatter used for every price below.
			DummyFormat nf = fmt;
			nf.ApplyPattern("#####.###########");
			
			System.Globalization.NumberFormatInfo dfs = new System.Globalization.NumberFormatInfo();
			dfs.NumberDecimalSeparator = ".";
			nf.SetDecimalFormatSymbols(dfs);
			fmt.SetMaximumFractionDigits(dataHandler.decimals);
			
			stb.Append(fmt.Format(w.topStart));
			stb.Append("^");
			stb.Append(fmt.Format(w.bottomStart));
			stb.Append("^");
			
			stb.Append(fmt.Format(w.topEnd));
			stb.Append("^");
			stb.Append(fmt.Format(w.bottomEnd));
			stb.Append("^");
			
			stb.Append(fmt.Format(w.topExtension));
			stb.Append("^");
			stb.Append(fmt.Format(w.bottomExtension));
			stb.Append("^");
			
			long t1 = TimeAtBar(w.start).Value.Ticks / 10000;
			stb.Append(t1.ToString());
			stb.Append("^");
			long t2 = TimeAtBar(w.end).Value.Ticks / 10000;
			stb.Append(t2.ToString());
			stb.Append("^");
			
			// The extension length equals a third of the window span, as set in SetOutlines.
			int extlen = w.extensionEnd - w.end;
			stb.Append(extlen);
			stb.Append("^");
			
			double[] prediction = GetUntransformedPrediction(w);
			if (w.completeAt != - 1)
			{
				// Prediction box edges are given as bar offsets from the formation's end. For
				// example, end 30, completeAt 32 and a 20-bar span give offsets 2 and 22.
				long pred1 = (int) prediction[0] - w.end;
				long pred2 = (int) prediction[2] - w.end;
				stb.Append(pred1.ToString());
				stb.Append("^");
				stb.Append(pred2.ToString());
				stb.Append("^");
				stb.Append(fmt.Format(prediction[1]));
				stb.Append("^");
				stb.Append(fmt.Format(prediction[3]));
				stb.Append("^");
			}
			else
			{
				// Emerging formations have no prediction box, so four zero fields keep the field
				// count fixed.
				stb.Append("0^0^0^0^");
			}
			
			stb.Append(dataHandler.chartInterval);
			stb.Append("^");
			stb.Append(type);
			
			// The fields are caret-separated after the "PPT;t;" prefix: meta, six outline prices,
			// start and end times in milliseconds, extension length, four prediction fields,
			// interval and type.
			return "PPT;t;" + stb.ToString();
		}
		
		/// <summary>
		/// One candidate formation. All indices are absolute bar numbers, while slope and intercept
		/// describe the midpoint regression with x measured from start. Outline values and breakout
		/// state are filled by SetOutlines, which CheckConvergence's results must feed before
		/// MeetsSpec sees the object.
		/// </summary>
		public  class Wedge
		{
			private StatisticalTriangleBase outer_StatisticalTriangleBase;
			internal int start;
			internal int end;
			internal double slope;
			internal double intercept;
			internal double rSquared;
			internal double high1;
			internal double high2;
			internal double low1;
			internal double low2;
			internal int hx1; //xIndex for high
			internal int hx2; //xIndex for high
			internal int lx1; //xIndex for low
			internal int lx2; //xIndex for low
			internal double topStart;
			internal double bottomStart;
			internal double topEnd;
			internal double bottomEnd;
			internal double topExtension;
			internal double bottomExtension;
			internal int extensionEnd;
			internal bool isAscending = false;
			internal bool isDescending = false;
			internal bool isTriangle = false;
			internal bool isWedge = false;
			internal bool isChannel = false;
			/// <summary>
			/// Stays -1 until a close beyond the projected outlines is found, which marks the
			/// formation as emerging.
			/// </summary>
			internal int completeAt = - 1;
			internal double breakout = 0;
			internal bool breaksUp = false;
			internal double patternHeight = 0;
			internal PatternInfo patternInfo = null;
			
			internal Wedge(StatisticalTriangleBase statisticalTriangleBase, int start_0, int end_1, double slope_2, double intercept_3, double rSquared_4)
			{
				this.outer_StatisticalTriangleBase = statisticalTriangleBase;
				start = start_0;
				end = end_1;
				slope = slope_2;
				intercept = intercept_3;
				this.rSquared = rSquared_4;
			}
			
			internal void  SetOutlines(net.awt.Point[] p, double[] wedgeSlopes)
			{
				hx1 = p[0].x;
				hx2 = p[0].y;
				// Only the primary anchors (high1 and low1) position the outlines; the secondary
				// values are just stored.
				high1 = outer_StatisticalTriangleBase.highs[hx1];
				high2 = outer_StatisticalTriangleBase.highs[hx2];
				
				lx1 = p[1].x;
				lx2 = p[1].y;
				low1 = outer_StatisticalTriangleBase.lows[lx1];
				low2 = outer_StatisticalTriangleBase.lows[lx2];
				
				double slopeTop = wedgeSlopes[0];
				double slopeBottom = wedgeSlopes[1];
				
				// Each outline passes through its primary anchor with its fitted slope, and is
				// evaluated back at start and forward at end.
				topStart = high1 - slopeTop * (hx1 - start);
				topEnd = high1 + slopeTop * (end - hx1);
				
				bottomStart = low1 - slopeBottom * (lx1 - start);
				bottomEnd = low1 + slopeBottom * (end - lx1);
				
				int thirdLen = (end - start) / 3;
				// Slopes are normalised by the whole series' average range per bar, so 0.05 means
				// a drift of 5% of that figure per bar, treated as flat.
				double pixelDiff = (outer_StatisticalTriangleBase.highestHigh - outer_StatisticalTriangleBase.lowestLow) / outer_StatisticalTriangleBase.highs.Length;
				double bars1 = slopeTop / pixelDiff;
				double bars2 = slopeBottom / pixelDiff;
				
				
				// Checked in order: converging outlines make a triangle, with a nearly flat top
				// marked ascending and a nearly flat bottom marked descending; a rising bottom
				// with a flat top, or a falling top with a flat bottom, is also a triangle;
				// outlines sloping the same way make a wedge whose direction follows the bottom
				// slope. Diverging outlines set no type flag.
				if (slopeTop < 0 && slopeBottom > 0)
				{
					isTriangle = true;
					
					if (bars1 > - 0.05)
						isAscending = true;
					
					if (bars2 < 0.05)
						isDescending = true;
				}
				else if (slopeBottom > 0 && System.Math.Abs(bars1) < 0.05)
				{
					isTriangle = true;
					isAscending = true;
				}
				else if (slopeTop < 0 && System.Math.Abs(bars2) < 0.05)
				{
					isDescending = true;
					isTriangle = true;
				}
				
				else if ((slopeTop > 0 && slopeBottom > 0) || (slopeTop < 0 && slopeBottom < 0))
				{
					isTriangle = false;
					isWedge = true;
					if (slopeBottom > 0)
					{
						isAscending = true;
						isDescending = false;
					}
					else
					{
						isAscending = false;
						isDescending = true;
					}
				}
				
				// Compares the height at end with the height at start. For example, heights of 10
				// and 9.5 give 0.95, so the formation is reclassified as a channel; diverging
				// outlines give more than 1 and become channels too.
				double slopeRatio = (topEnd - bottomEnd) / (topStart - bottomStart);
				if (slopeRatio > 0.9)
				{
					isChannel = true;
					
					isTriangle = false;
					isWedge = false;
				}
				
				
				// The projection runs a third of the window span beyond end. For example, start 10
				// and end 31 give thirdLen 7 and extensionEnd 38.
				topExtension = topEnd + slopeTop * thirdLen;
				bottomExtension = bottomEnd + slopeBottom * thirdLen;
				
				extensionEnd = end + thirdLen;
				
				double[] close = outer_StatisticalTriangleBase.dataHandler.GetTrimmedClosePrices();
				// Scans closes from the end bar itself for thirdLen bars, clipped to the series.
				// The first close beyond the projected top or bottom sets the breakout bar,
				// direction and level, and the height is measured at that bar.
				for (int i = end, j = 0; i < end + thirdLen && i < close.Length; i++, j++)
				{
					double topE = topEnd + j * slopeTop;
					double bottomE = bottomEnd + j * slopeBottom;
					if (close[i] > topE)
					{
						completeAt = i;
						breaksUp = true;
						breakout = topE;
						patternHeight = topE - bottomE;
						return ;
					}
					else if (close[i] < bottomE)
					{
						completeAt = i;
						breakout = bottomE;
						breaksUp = false;
						patternHeight = topE - bottomE;
						return ;
					}
				}
			}
		}
	}
}
