/*
 * This is the shared search loop for the reversal studies. It builds zigzags over the subclass's
 * price series at five shrinking thresholds and slides a window of consecutive pivots, sized by
 * templateRanking, across each one. It keeps windows that pass the length test, the subclass's
 * PassesRules and the overlap check. Subclasses supply the prices, the template and the shape
 * rules, and Draw recalculates only when needsRecalc is set.
 */
using System;
using System.Collections;
using hat=net.awt;
using ht=net.swing;
using valrinex.prochart.tools;
using valrinex.prochart.chart;
using valrinex.prochart.chartframework;

namespace valrinex.prochart.studies.patterns {
	/// <summary> Tops and bottoms => reversal patterns
	/// Category:	Reversal Pattern
	/// 
	/// Variants:
	/// 1. double top
	/// 2. double bottom
	/// 3. head and shoulders
	/// 4. reverse head and shoulders 
	/// </summary>
	public abstract class ReversalPatternBase:ChartPattern {
		abstract protected internal bool PassesRules(System.Collections.ArrayList pips,PIP[] zigZags);
		public override void  Calculate() {
			zigZags = new System.Collections.ArrayList();
            
			double[] vals = this.GetZigZagPrices();
			
			double deltaPct = this.GetDeltaPct(vals);
			
			// Thresholds are fractions of the recent range; deltaPct 0.21 gives 0.03 and 0.014
			// with interval 0.0032, so the loop tries 0.0268, 0.0236, 0.0204, 0.0172 and 0.014.
			double startThresh = deltaPct / 7;
			double endThresh = deltaPct / 15;
			int numIterations = 5;
			double intervalSize = (startThresh - endThresh) / numIterations;
			
			for (int j = numIterations - 1; j >= 0; j--) {
				double thresh = endThresh + intervalSize * j;
				System.Collections.ArrayList pips = this.BuildZigZag(thresh);
				
				PIP[] knownPIPs = new PIP[pips.Count];
				int index = 0;
				while (index < pips.Count) {
					Study.XY xy = (Study.XY) pips[index];
					knownPIPs[index] = new PIP((int) xy.x, 0, xy.y, true);
					index++;
				}
				// Windows are taken newest first; with fewer pivots than template entries,
				// maxStart is negative and no window is tried.
				int maxStart = knownPIPs.Length - this.templateRanking.Length;
				for (int i = maxStart; i >= 0; i--) {
					
					System.Collections.ArrayList workList = new System.Collections.ArrayList();
					int i2 = i;
					for (int k = 0; k < templateRanking.Length; k++) {
						ILOG.J2CsMapping.Collections.Collections.Add(workList, knownPIPs[i2]);
						i2++;
					}
					// Unless howManyBars is 1, only windows whose last pivot lies within the final
					// three bars are considered.
					if (howManyBars == CompleteDataset.ALL_BARS || ((PIP) workList[workList.Count - 1]).location > vals.Length - 4) {
						// PassesRules may swap cloned, relocated pivots into workList, so the
						// Pattern built next sees the adjusted ends.
						if (this.IsRightLength(workList) && PassesRules(workList,knownPIPs) && !OverlapsOtherPIPs(workList,zigZags)) {
							Pattern pattern = new Pattern(workList);
							
							//now figure out whether the pattern has developed or not
							PIP leftShoulder = (PIP) workList[1];
							PIP middleOfCup = (PIP) workList[2];
							PIP rightShoulder = (PIP) workList[3];
							// Shoulders at 100 and 98 around a middle of 90 give delta 10; a last
							// leg of 6 exceeds 5, so the pattern counts as complete.
							double delta = System.Math.Max(System.Math.Abs(leftShoulder.price - middleOfCup.price),System.Math.Abs(rightShoulder.price - middleOfCup.price));
							double lastLength = System.Math.Abs(((PIP) workList[workList.Count - 1]).price - ((PIP) workList[workList.Count - 2]).price);
							pattern.isComplete = lastLength > delta / 2;
							
							if (howManyBars == CompleteDataset.ALL_BARS || ((PIP) workList[workList.Count - 1]).location > vals.Length - 4) ILOG.J2CsMapping.Collections.Collections.Add(zigZags, pattern);
						}
					}
				}

			}
			this.needsRecalc = false;
            CalculateEmergingCompleteLists();
            PopulatePatternInfo();
		}
		
		public override double[] GetPrices() {
			return this.GetZigZagPrices();
		}
		private double GetDeltaPct(double[] vals) {
			double min = System.Double.MaxValue;
			double max = System.Double.MinValue;
			// At most the last 200 values are scanned, and the result is range over maximum, so
			// values from 80 to 100 give 0.2.
			for (int i = vals.Length - 1,count = 0; i >= 0 && count < 200; i--,count++) {
				min = System.Math.Min(min,vals[i]);
				max = System.Math.Max(max,vals[i]);
			}
			return (max - min) / max;
		}
		
		private bool IsRightLength(System.Collections.ArrayList pips) {
			PIP start = (PIP) pips[0];
			PIP end = (PIP) pips[pips.Count - 1];
			int lineLength = end.location - start.location;
			// Both window limits are inclusive.
			if (lineLength >= minWindowSize && lineLength <= maxWindowSize) return true;
			return false;
		}
		public override void  Draw(hat.Graphics g,bool t) {
			if (needsRecalc) {
				Calculate();
			}
			
			base.Draw(g,t);
		}
	}
}
