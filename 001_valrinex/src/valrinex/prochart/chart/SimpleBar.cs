/*
 * Provides the shared drawing loop and price-array accessors for bar-style price drawing.
 * Subclasses fill the price arrays and implement DoBar. Draw rebuilds the transform, sizes the
 * bars, computes offset and calls DoBar once for each visible index. The x axis must be a
 * DateTimeAxis because Draw casts it.
 */
using System;
using net.awt;

namespace valrinex.prochart.chart {
	public abstract class SimpleBar : DataRepresentation {

		protected internal abstract void DoBar(Graphics g, int whichBar);

		internal bool unitScaling = true;
		internal Transform dataXfm = null;
		internal int offset = 0;
		internal double[] highs = null;
		internal double[] lows = null;
		internal double[] opens = null;
		internal double[] prices = null;
		internal double[] volumes = null;
		internal bool outlineBars = false;

		public SimpleBar(DataHandler dh, Axis xAxis, Axis yAxis, Plotarea p) {
			dataHandler = dh;
			this.xAxis = xAxis;
			this.yAxis = yAxis;
			plotarea = p;
			globals = yAxis.GetGlobals();
			gc = new Gc(globals);

			// Outlined bars are enabled only when the "OutlineCandles" string resource is exactly
			// "true".
			if (Strings.GetString("OutlineCandles").Equals("true")) {
				outlineBars = true;
			} else {
				outlineBars = false;
			}
		}

		public override void Draw(Graphics g) {
			BuildDataTransform();
			SetupBarWidths();
			// offset is half the space per bar minus one pixel. A spacePerBar of 9 gives 3, and a
			// spacePerBar of 2 gives 0, which the next line raises to 1.
			offset = spacePerBar/2 - 1;
			offset = System.Math.Max(offset, 1);

			DateTimeAxis temp = (DateTimeAxis) xAxis;

			int start;

			if (temp.clippedStartIndex != null)
				start = (int)temp.clippedStartIndex;
			else
				start = 0;

			int end;

			// The clipped end is capped at the display count so DoBar never receives an index past
			// the displayed data.
			if (temp.clippedEndIndex != null)
				end = System.Math.Min((int)temp.clippedEndIndex, (int)dataHandler.GetDisplayCount());
			else
				end = dataHandler.GetDisplayCount();

			for (int i = start; i < end; i++) {
				DoBar(g, i);
			}
		}

		internal void BuildDataTransform() {
			dataXfm = new GeometryTransform(plotarea, xAxis, yAxis);
		}

		/// <summary>
		/// This and the other accessors return −1 on any exception, such as a null array or an
		/// index out of range.
		/// </summary>
		public double HighAt(int index) {
			try {
				return highs[index];
			}
			catch (System.Exception) {
				return -1;
			}
		}

		public double LowAt(int index) {
			try {
				return lows[index];
			}
			catch (System.Exception) {
				return -1;
			}
		}

		public double OpenAt(int index) {
			try {
				return opens[index];
			}
			catch (System.Exception) {
				return -1;
			}
		}

		public double CloseAt(int index) {
			try {
				return prices[index];
			}
			catch (System.Exception) {
				return -1;
			}
		}
	}	//end SimpleBar
}
