/*
 * Builds a line-break chart from the trimmed close prices and draws it. Calculate walks the prices
 * once and appends a column when a price extends the current direction or breaks the last
 * m_linesToBreak columns. It also records one timestamp per column into the time axis. Draw,
 * GetValueBoxStrings and GetColumnColor then read the same columns list by index, so Calculate
 * must run before any of them. m_linesToBreak comes from the configuration dialog or saved
 * properties and is always kept at 1 or more.
 */
using System;

namespace valrinex.prochart.chart {
	public class LineBreak : PointAndFigure {

		/// <summary>
		/// One chart line from start price to end price; its direction comes only from end minus
		/// start, so an equal start and end counts as down.
		/// </summary>
		private class Column {
			internal double start;
			internal double end;

			internal Column(double s, double e) {
				start = s;
				end = e;
			}

			internal bool IsUpColumn() {
				return (end - start) > 0;
			}

			internal double Max() {
				return System.Math.Max(start, end);
			}

			internal double Min() {
					return System.Math.Min(start, end);
			}

			public override string ToString() {
				return "start:" + start + ", end:" + end;
			}
		}

		/// <summary>
		/// How many recent same-direction columns a reversal must break; both setters clamp it to
		/// at least 1.
		/// </summary>
		internal int m_linesToBreak = 3;


		public LineBreak() {
			description = Strings.GetString("LineBreak.description");
		}

		public override void Calculate() {
			timeAxis.plotarea = plotarea;
			timeAxis.dataHandler = dataHandler;
			timeAxis.stripeGrids = false;
			columns = new System.Collections.ArrayList();
			timestampColumns = new System.Collections.ArrayList();

			double[] prices = dataHandler.GetTrimmedClosePrices();
			System.Nullable<DateTime>[] timestamps = dataHandler.GetTrimmedDateTimeValues();

			// The first column covers prices 0 and 1 but gets only timestamp 0, which keeps one
			// timestamp per column. Calculate therefore needs at least two prices.
			timestampColumns.Add(timestamps[0]);

			LineBreak.Column col = new LineBreak.Column(prices[0], prices[1]);
			columns.Add(col);

			int index = 2;

			LineBreak.Column newCol;

			// iterate through prices
			while (index < prices.Length) {
				// Negative-infinity prices are treated as gaps and skipped without starting a
				// column.
				if (prices[index] == double.NegativeInfinity) {
					index++;
					continue;
				}
				//figure out if we're comparing with respect to high or low
				if (prices[index] > col.Max()) {	//high
					if (col.IsUpColumn()) {
						// continue the up column
						newCol = new LineBreak.Column(col.end, prices[index]);

						columns.Add(newCol);
						col = newCol;

						timestampColumns.Add(timestamps[index]);
					}
					else if (SatisfiesLineBreakCriteria(prices[index], columns, true)) {	//check for the linebreak
						// form a new column
						newCol = new LineBreak.Column(col.start, prices[index]);

						columns.Add(newCol);
						col = newCol;
						timestampColumns.Add(timestamps[index]);
					}
				}
				else if (prices[index] < col.Min()) {	//low
					// Mirrors the high case: a down column 10→8 continues to the new low, while an
					// up column 8→10 broken by 7 gives 8→7.
					if (!col.IsUpColumn()) {
						// continue the down column
						newCol = new LineBreak.Column(col.end, prices[index]);

						columns.Add(newCol);
						col = newCol;
						timestampColumns.Add(timestamps[index]);
					}
					else if (SatisfiesLineBreakCriteria(prices[index], columns, false)) {	//check for the linebreak
						// form a new column
						newCol = new LineBreak.Column(col.start, prices[index]);

						columns.Add(newCol);
						col = newCol;

						timestampColumns.Add(timestamps[index]);
					}
				}
				index++;
			}	//end while

			System.Nullable<DateTime>[] dateTimeValues = new System.Nullable<DateTime>[timestampColumns.Count];

			for (int i = 0; i < dateTimeValues.Length; i++) {
				dateTimeValues[i] = (System.Nullable<DateTime>)timestampColumns[i];
			}
			// The time axis now has one date per column, so the column index serves as the x value
			// in Draw.
			timeAxis.dateTimeValues = dateTimeValues;
		}	//end calculate

		/// <summary>
		/// Returns true while there are fewer columns than m_linesToBreak. It also returns true if
		/// any of the last m_linesToBreak columns already runs in the new direction. Otherwise the
		/// price must pass the start of the oldest of those columns. With 3 lines and down columns
		/// 10→9, 9→8 and 8→7, an up break needs a price above 10.
		/// </summary>
		private bool SatisfiesLineBreakCriteria(double price, System.Collections.ArrayList columns, bool upPrice) {
			int lines_to_break = m_linesToBreak;

			if (m_linesToBreak > columns.Count)
				return true;

			if (upPrice) {
				for (int i = columns.Count - lines_to_break; i < columns.Count; i++) {
					LineBreak.Column temp = (LineBreak.Column)columns[i];

					if (temp.IsUpColumn())
						return true;
				}

				// didn't have an up column in the last lines_to_break

				LineBreak.Column compareCol = (LineBreak.Column)columns[columns.Count - lines_to_break];

				if (price > compareCol.start) {
					return true;
				}
			}
			else {
				for (int i = columns.Count - lines_to_break; i < columns.Count; i++) {
					LineBreak.Column temp = (LineBreak.Column)columns[i];

					if (!temp.IsUpColumn())
						return true;
				}

				// didn't have a down column in the last lines_to_break

				LineBreak.Column compareCol = (LineBreak.Column)columns[columns.Count - lines_to_break];

				if (price < compareCol.start) {
					return true;
				}
			}
			return false;
		}

		private int ConsecutiveColumns(System.Collections.ArrayList columns) {
			LineBreak.Column lastCol = (LineBreak.Column)columns[columns.Count - 1];
			bool lastColIsUp = lastCol.IsUpColumn();

			int result = 0;

			// start at the second to last price
			int i = (columns.Count) - 2;

			while (i >= 0 && (lastCol.IsUpColumn() == lastColIsUp)) {
				lastCol = (LineBreak.Column)columns[i--];
				result++;
			}
			return result;
		}

		public override void Draw(net.awt.Graphics g) {
			//set up the scaling
			int clippedStart = 0;
			if (timeAxis.clippedStartIndex.HasValue) clippedStart = timeAxis.clippedStartIndex.Value;
			int clippedEnd = timeAxis.dateTimeValues.Length;
			if (timeAxis.clippedEndIndex.HasValue) clippedEnd = timeAxis.clippedEndIndex.Value;
			// Column width is the plot-area pixel width divided by the visible column count: 1000
			// × 0.8 = 800 px over 40 columns gives 20.
			int width = (int)(plotarea.globals.maxX*(plotarea.urX - plotarea.llX))/(clippedEnd - clippedStart);
			net.awt.Color downColor = styleConstants.downColor;
			net.awt.Color upColor = styleConstants.upColor;

			GeometryTransform dataXfm = BuildDataTransform();
			g.SetColor(net.awt.Color.black);
			int maxY = plotarea.gc.globals.maxY;

			for (int i = 0; i < columns.Count; i++) {
				LineBreak.Column col = (LineBreak.Column)columns[i];

				net.awt.Point start = dataXfm.Point(i, col.start);
				net.awt.Point end = dataXfm.Point(i, col.end);

				// Flips y because the transform counts upward from the bottom while Graphics
				// counts downward from the top.
				start.y = maxY - start.y;
				end.y = maxY - end.y;

				// Shifts left by half a width so each rectangle is centred on its column's x
				// position.
				start.x = start.x - (width/2);
				end.x = end.x - (width/2);

				int height = System.Math.Abs(start.y - end.y);

				// FillRect takes the top edge, which after the flip is end.y for up columns and
				// start.y for down columns. The width never drops below one pixel.
				if (col.IsUpColumn()) {
					g.SetColor(upColor);
					g.FillRect(start.x, end.y,System.Math.Max(width, 1), height);
				}
				else {
					g.SetColor(downColor);
					g.FillRect(start.x, start.y,System.Math.Max(width, 1), height);
				}
			}
		}

		private GeometryTransform BuildDataTransform() {
			return new GeometryTransform(plotarea, (Axis) timeAxis, yAxis);
		}

		public override valrinex.prochart.tools.ToolConfiguration GetConfiguration() {
			valrinex.prochart.tools.ToolConfiguration tc = new valrinex.prochart.tools.ToolConfiguration();

			tc.AddItem(Strings.GetString("LineBreak.linesToBreak"), (double?)m_linesToBreak, Strings.GetString("LineBreak.linesToBreakTooltip"));

			return tc;
		}

		public override void UpdateConfiguration(valrinex.prochart.tools.ToolConfiguration configuration) {
			// Any value below 1 is raised to 1 on the next line, as SetupProperties also does.
			m_linesToBreak = System.Convert.ToInt32(configuration.GetValue(Strings.GetString("LineBreak.linesToBreak")));
			
			m_linesToBreak = System.Math.Max(1, m_linesToBreak);
		}

		public override void SetupProperties(ILOG.J2CsMapping.Util.StringTokenizer st) {
			m_linesToBreak = System.Math.Max(1, int.Parse(st.NextToken()));
		}

		/// <summary>
		/// Serializes only m_linesToBreak, followed by a semicolon.
		/// </summary>
		public override System.String GetSaveString() {
			return m_linesToBreak + ";";
		}

		public override System.String[] GetValueBoxStrings(int bar) {

			// The price format is created once and reused, with fraction digits set from the data
			// handler's decimals.
			if (priceFormat == null) {
				priceFormat = ILOG.J2CsMapping.Text.DummyFormat.GetInstance(Strings.locale);
				priceFormat.SetMaximumFractionDigits(dataHandler.decimals);
			}

			// Any failure, such as a bar index outside the columns list, yields an empty array
			// instead of an exception.
			try {
				LineBreak.Column currCol = (LineBreak.Column)columns[bar];
				System.String[] retString = new System.String[2];
				retString[0] = priceFormat.Format(currCol.start);
				retString[1] = priceFormat.Format(currCol.end);
				return retString;
			}
			catch (System.Exception) {
				return new System.String[0];
			}
		}

        override
        internal net.awt.Color GetColumnColor(int bar) {
			LineBreak.Column col = (LineBreak.Column)columns[bar];
			// Columns with an equal start and end fall to downColor, since IsUpColumn needs a
			// positive change.
			if (col.IsUpColumn()) {
				return styleConstants.upColor;
			}
			else {
				return styleConstants.downColor;
			}
		}
	}
}
