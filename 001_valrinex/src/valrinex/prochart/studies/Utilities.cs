/*
 * Array math behind the technical studies. Series functions return a new array as long as their
 * input, leaving 0 where a window doesn't fit; stacked averages such as TEMA, DEMA and the
 * triangular one reuse the exponential and simple ones. OffsetArray marks gaps with
 * NegativeInfinity, which WAverage and the second HighestHigh/LowestLow pair skip.
 */
using System;

namespace valrinex.prochart.studies
{
	public class Utilities
	{
		/// <summary>
		/// Averages the length values ending at vals[i]: vals {1,2,3,4}, length 2 gives
		/// {0,1.5,2.5,3.5}.
		/// </summary>
		public static double[] GetSAverages(double[] vals, int length)
		{
			double[] savgs = new double[vals.Length];
			for (int i = length - 1; i < savgs.Length; i++)
			{
				double avg = 0;
				for (int x = i - length + 1, j = 0; j < length; x++, j++)
				{
					avg = avg + vals[x];
				}
				savgs[i] = avg / length;
			}
			return savgs;
		}

		/// <summary>
		/// Smoothing is 2/(length+1) and the first two entries copy the input: length 3 gives 0.5,
		/// so {2,4,6} becomes {2,4,5}.
		/// </summary>
		public static double[] GetXAverages(double[] inVals, int length)
		{
			double period = length;
			double[] xavgs = new double[inVals.Length];
			double smoothing = 0.0;
			for (int i = 0; i < inVals.Length; i++)
			{
				if (i <= 1)
				{
					smoothing = 2.0 / (period + 1.0);
					xavgs[i] = inVals[i];
				}
				else
				{
					double factor = inVals[i];
					xavgs[i] = smoothing * factor + (1 - smoothing) * xavgs[i - 1];
				}
			}
			return xavgs;
		}

		/// <summary>
		/// Seeds index length-1 with the mean of the first length values, then keeps
		/// (length-1)/length of each previous value: length 2 turns {2,4,6} into {0,3,4.5}. Needs
		/// at least length inputs.
		/// </summary>
		public static double[] GetWildersAverages(double[] inVals, int length) {
			double multiplier = (length - 1.0) / length;
			double one_div = 1.0 / length;
			double[] wavgs = new double[inVals.Length];
			for (int i = 0; i < length; i++)
			{
				wavgs[length-1] += inVals[i];
			}
			wavgs[length-1] = wavgs[length-1] / length;
			for (int i = length; i < wavgs.Length; i++)
			{
				wavgs[i] = wavgs[i-1] * multiplier + inVals[i] * one_div;
			}
			return wavgs;
		}

		public static double[] GetTEMA(double[] inVals, int length) {
			double[] ema1 = GetXAverages(inVals, length);
			double[] ema2 = GetXAverages(ema1, length);
			double[] ema3 = GetXAverages(ema2, length);
			double[] ret = new double[ema1.Length];
			for (int i = 0; i < ema1.Length; i++)
			{
				ret[i] = 3.0*ema1[i] - 3.0*ema2[i] + ema3[i];
			}
			return ret;
		}

		public static double[] GetDEMA(double[] inVals, int length) {
			double[] ema1 = GetXAverages(inVals, length);
			double[] ema2 = GetXAverages(ema1, length);
			double[] mult = new double[ema1.Length];
			for (int i = 0; i < mult.Length; i++)
			{
				mult[i] = ema1[i] - ema2[i];
			}
			double[] ret = new double[ema1.Length];
			for (int i = 0; i < ema1.Length; i++)
			{
				ret[i] = ema1[i] + mult[i];
			}
			return ret;
		}

		public static double[] GetTriangularAverages(double[] inVals, int length) {
			// Half the length rounded away from zero, so 5 gives 3; the second pass averages the
			// first pass's leading zeros, so entries below 2·subLen include that padding.
			int subLen = (int) System.Math.Round(((float) length) / 2, System.MidpointRounding.AwayFromZero);
			double[] sa1 = GetSAverages(inVals, subLen);
			sa1 = GetSAverages(sa1, subLen);
			return sa1;
		}

		protected internal static double[] GetWAverages(double[] inVals, int windowSize)
		{
			double[] o = new double[inVals.Length];
			for (int i = windowSize; i < inVals.Length; i++)
			{
				o[i] = WAverage(i, inVals, windowSize);
			}
			return o;
		}

		/// <summary>
		/// Weights the window ending at bar by 1 up to windowSize, newest heaviest: 2, 4, 6 give
		/// (2+8+18)/6 ≈ 4.67. NegativeInfinity entries leave both sums; if all do, 0 is returned.
		/// </summary>
		private static double WAverage(int bar, double[] vals, int windowSize)
		{
			double num = 0;
			double den = 0;
			for (int i = 1; i <= windowSize; i++)
			{
				double val = vals[bar - windowSize + i];
				if (val != System.Double.NegativeInfinity)
				{
					num = num + vals[bar - windowSize + i] * i;
					den = den + i;
				}
			}
			if (den > 0)
				return num / den;
			else
				return 0;
		}

		/// <summary>
		/// Scans length+1 entries, where-length through where, so where must be at least length.
		/// </summary>
		public static double HighestHigh(int where, double[] highs, int length)
		{
			double highest = System.Double.MinValue;
			for (int i = where - length; i <= where; i++)
			{
				highest = System.Math.Max(highs[i], highest);
			}
			return highest;
		}

		public static double LowestLow(int where, double[] lows, int length)
		{
			double lowest = System.Double.MaxValue;
			for (int i = where - length; i <= where; i++)
			{
				lowest = System.Math.Min(lows[i], lowest);
			}
			return lowest;
		}

		/// <summary>
		/// Moves each value offset places later, or earlier when negative, dropping any that leave
		/// the array: offset 2 turns {1,2,3,4} into {-∞,-∞,1,2}.
		/// </summary>
		public static double[] OffsetArray(double[] ins, int offset)
		{
			double[] outs = new double[ins.Length];
			for (int i = 0; i < outs.Length; i++)
			{
				outs[i] = System.Double.NegativeInfinity;
			}
			for (int i = 0, j = offset; i < ins.Length; j++, i++)
			{
				if (j >= 0 && j < outs.Length && i < ins.Length)
					outs[j] = ins[i];
			}
			return outs;
		}

		/// <summary>
		/// Larger of this high and the previous close; index 0 stays 0.
		/// </summary>
		protected internal static double[] TrueHighs(double[] close, double[] highs)
		{
			double[] trh = new double[highs.Length];
			for (int i = 1; i < close.Length; i++)
			{
				if (close[i - 1] > highs[i])
					trh[i] = close[i - 1];
				else
					trh[i] = highs[i];
			}
			return trh;
		}

		/// <summary>
		/// Smaller of this low and the previous close; index 0 stays 0.
		/// </summary>
		protected internal static double[] TrueLows(double[] close, double[] lows)
		{
			double[] trl = new double[lows.Length];
			for (int i = 1; i < close.Length; i++)
			{
				if (close[i - 1] < lows[i])
					trl[i] = close[i - 1];
				else
					trl[i] = lows[i];
			}
			return trl;
		}

		protected internal static double[] TrueRange(double[] highs, double[] lows)
		{
			double[] tr = new double[highs.Length];
			for (int i = 0; i < highs.Length; i++)
			{
				tr[i] = highs[i] - lows[i];
			}
			return tr;
		}

		/// <summary>
		/// Same window as HighestHigh(where, highs, length), arguments reordered, but skips
		/// NegativeInfinity gaps; all gaps yield Double.MinValue.
		/// </summary>
		internal static double HighestHigh(double[] highs, int length, int where)
		{
			double highest = System.Double.MinValue;
			for (int i = where - length; i <= where; i++)
			{
				if (highs[i] != System.Double.NegativeInfinity)
					highest = System.Math.Max(highest, highs[i]);
			}
			return highest;
		}

		internal static double LowestLow(double[] lows, int length, int where)
		{
			double lowest = System.Double.MaxValue;
			for (int i = where - length; i <= where; i++)
			{
				if (lows[i] != System.Double.NegativeInfinity)
					lowest = System.Math.Min(lowest, lows[i]);
			}
			return lowest;
		}

		/// <summary>
		/// Fits a line to the windowSize prices ending at each i and takes its value at i; entries
		/// before windowSize stay 0.
		/// </summary>
		public static double[] GetRegressionValues(double[] prices, int windowSize)
		{
			double[] o = new double[prices.Length];
			for (int i = windowSize; i < o.Length; i++)
			{
				o[i] = RegressionValue(prices, i, windowSize, 0);
			}
			return o;
		}

		protected internal static double RegressionValue(double[] prices, int index, int windowSize, double targetB)
		{
			if (windowSize == 0)
				return 0;
			double[] prior = new double[windowSize];
			double[] x = new double[windowSize];
			for (int count = index-(windowSize-1), i = 0; count <= index; count++, i++)
			{
				x[i] = count;
				prior[i] = prices[count];
			}
			return Regress(x, prior, targetB);
		}

		protected internal static double Regress(double[] X, double[] Y, double offset)
		{
			// Variable Declaration
			double SumX = 0.0D;
			double SumY = 0.0D;
			double SumXY = 0.0D;
			double SumXX = 0.0D;

			int i;
			int Length = Y.Length;
			for (i = 0; i < Y.Length; i++)
			{
				// figure out and get part totals
				SumX += X[i];
				SumY += Y[i];
				SumXX += X[i] * X[i];
				SumXY += X[i] * Y[i];
			}
			if (Length < 2)
			{
				// Can't calculate this, not enough information
				return 0;
			}
			else
			{
				// Least-squares slope and intercept: points (3,1), (4,2), (5,3) give slope 1 and
				// intercept −2, so offset 0 yields 3 at x=5 and offset 1 yields 2.
				double b = (Length * SumXY - SumX * SumY) / (Length * SumXX - SumX * SumX);
				double constnt = (SumY * SumXX - SumXY * SumX) / (Length * SumXX - SumX * SumX);
				return constnt + b * (X[(X.Length - 1)] - offset);
			}
		}

	}
}
