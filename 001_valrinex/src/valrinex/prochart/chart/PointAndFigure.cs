/*
 * Turns a data handler's trimmed close, high and low series into point-and-figure columns and
 * draws them as X and O boxes in the plot area. Calculate must run before Draw, GetValueBoxStrings
 * or GetColumnColor, because it fills the shared columns list and gives each column's first
 * timestamp to the time axis, so one x slot is one column. The box size is either a fraction of
 * the whole high-low range or a user value. The reversal size sets how many boxes a move against
 * the trend must cover to start a new column. The configuration and save-string methods carry
 * these three settings to and from a dialog and a semicolon-separated string.
 */
using System;
using System.Collections;
using ILOG.J2CsMapping.Text;
using ILOG.J2CsMapping.Util;

using valrinex.prochart.tools;
using valrinex.prochart.ui;
using net.awt;

namespace valrinex.prochart.chart
{
public class PointAndFigure:Configurable
	{
		/// <summary>
		/// Direction of the column being built; UNK holds only until the first box is placed, so
		/// either direction may start the first column.
		/// </summary>
		private const int UP = 0;
		private const int DN = 1;
		private const int UNK = 2;
		internal const string defaultBoxSizeKey = "defaultPFBoxSize";
		public DataHandler dataHandler;
		/// <summary>
		/// When true, Calculate replaces boxSize with a fraction of the price range each time it
		/// runs; when false the stored boxSize is used as is.
		/// </summary>
		internal bool autoBoxSize = true;
		internal DateTimeAxis timeAxis;
		internal Axis yAxis;
		internal Plotarea plotarea;
		/// <summary>
		/// Completed columns, each an UpColumn or DownColumn of box prices; after Calculate it is
		/// null when no chart can be drawn, which Draw treats as the error case.
		/// </summary>
		internal ArrayList columns = null;
		/// <summary>
		/// Parallel to columns: for each column, the times of the bars that added boxes in the main
		/// loops; backfilled boxes get no time, so a list can be shorter than its column.
		/// </summary>
		internal ArrayList timestampColumns = null;
		internal StyleConstants styleConstants;
		internal Gc gc = new Gc(null);
		/// <summary>
		/// Fraction of the high-low range used as the automatic box size, read from the string
		/// table on first use.
		/// </summary>
		private double? defaultBoxSize = null;
		internal String description = Strings.GetString("PointAndFigure.description");
		internal double boxSize = 1;
		internal int reversalSize = 3;
		/* this is to prevent a memory overload */
		internal readonly int maxBoxCount = 5000;

		protected internal DummyFormat priceFormat;
		
		/* this is format that will be used to save the parameters of the graph */
		static internal DummyFormat saveFormatter = new DummyFormat("###.##");

		/// <summary> class constructor; it sets up the initial values
		/// </summary>
		public PointAndFigure()
		{
			// A lookup that returns its own key means no stored setting, so the default of true is
			// kept; any other value turns automatic sizing on only for "true" in any letter case.
			String hasLoadedActiveBoxSizeProperty = "PointAndFigure.autoBoxSizeOn";
			String tmp = Strings.GetString(hasLoadedActiveBoxSizeProperty);
			if (!tmp.Equals(hasLoadedActiveBoxSizeProperty))
			{
				autoBoxSize = tmp.Equals("true",StringComparison.InvariantCultureIgnoreCase);
			}
		}

		/// <summary>calculates the boxes and puts the results in columns
		/// </summary>
		public virtual void Calculate()
		{
			// Counts every box across all columns, so the cap stops runaway output when the box
			// size is tiny next to the price range.
			int boxCount = 0;
			timeAxis.plotarea = plotarea;
			timeAxis.dataHandler = dataHandler;
			timeAxis.stripeGrids = false;
			columns = new ArrayList();
			timestampColumns = new ArrayList();

			// The four arrays are read by the same index, and a NegativeInfinity high or low marks
			// a bar to skip; closes must hold at least one value because the first close seeds the
			// first box.
			double[] closes = dataHandler.GetTrimmedClosePrices();
			double[] highs = dataHandler.GetTrimmedHighs();
			double[] lows = dataHandler.GetTrimmedLows();
			DateTime?[] times = dataHandler.GetTrimmedDateTimeValues();

			if (autoBoxSize)
			{
				string key;
				if (!defaultBoxSize.HasValue)
				{
					key = Strings.GetString(defaultBoxSizeKey);
					if (!key.Equals(defaultBoxSizeKey))
					{
                        defaultBoxSize = Double.Parse(key,NumberFormatProvider.NumberFormat);
					}
					else
					{
						defaultBoxSize = 0.05;
					}
				}
				// Scans all usable bars for the overall high and low; for example a high of 120
				// and a low of 100 with the 0.05 default give a box size of 1.0.
				double h = Double.MinValue;
				double l = Double.MaxValue;
				for (int i = 0; i < highs.Length; i++)
				{
					if ((highs[i] != Double.NegativeInfinity) && (lows[i] != Double.NegativeInfinity))
					{
						h = Math.Max(highs[i], h);
						l = Math.Min(lows[i], l);
					}
				}
				boxSize = (h - l) * defaultBoxSize.Value;
			}

			// The first close is the starting box edge, and a move of one box either way starts
			// the first column.
			double currentBoxTop = closes[0];
			double upTarget = currentBoxTop + boxSize;
			double downTarget = currentBoxTop - boxSize;

			int state = UNK;
			int index = 1;

			ArrayList currentColumn = null;
			ArrayList curColTimes = null;			
			while (index < closes.Length && (boxCount < maxBoxCount))
			{
				// An up move is tested first, so a bar whose high and low both reach their targets
				// only extends or starts an up column.
				if (highs[index] != Double.NegativeInfinity && highs[index] >= upTarget)
				{
					// A change of direction closes the current column; for the first column there
					// is nothing to close.
					if (state == DN || state == UNK)
					{
						if (currentColumn != null)
						{
							columns.Add(currentColumn);
							timestampColumns.Add(curColTimes);
						}
						currentColumn = new UpColumn();
						curColTimes = new UpColumn();
						// After a down column upTarget sits reversalSize boxes above the last box,
						// so the boxes in between are filled first; with box 1, reversal 3 and
						// last box 97, upTarget is 100, 98 and 99 are added here and 100 in the
						// loop below. The half-box margin absorbs floating-point drift.
						double backFillPrice = currentBoxTop + boxSize;
						while (upTarget - backFillPrice > boxSize/2 && boxCount < maxBoxCount)
						{
							boxCount++;
							currentColumn.Add(backFillPrice);
							backFillPrice += boxSize;
						}
					}
					// Adds one box for each full box size this bar's high reaches. From a close of
					// 100 with box 1, a high of 103.5 adds 101, 102 and 103, leaving upTarget at
					// 104 and downTarget at 103 - 3 = 100.
					while (highs[index] >= upTarget && boxCount < maxBoxCount)
					{
						boxCount++;
						currentColumn.Add(upTarget);
						curColTimes.Add(times[index]);
						state = UP;
						currentBoxTop = upTarget;
						upTarget = currentBoxTop + boxSize;
						downTarget = currentBoxTop - boxSize * reversalSize;
					}
				}
				else if (lows[index] != Double.NegativeInfinity && lows[index] <= downTarget)
				{
					if (state == UP || state == UNK)
					{
						if (currentColumn != null)
						{
							columns.Add(currentColumn);
							timestampColumns.Add(curColTimes);
						}
						currentColumn = new DownColumn();
						curColTimes = new DownColumn();
						// Mirrors the up case: after an up column downTarget sits reversalSize
						// boxes below the last box, and the boxes above it are filled first.
						double backFillPrice = currentBoxTop - boxSize;
						while (backFillPrice - downTarget > boxSize/2 && boxCount < maxBoxCount)
						{
							boxCount++;
							currentColumn.Add(backFillPrice);
							backFillPrice -= boxSize;
						}
					}
					// Adds one box for each full box size the low falls through, then sets the
					// reversal target reversalSize boxes above the new bottom.
					while (lows[index] <= downTarget && boxCount < maxBoxCount)
					{
						boxCount++;
						currentColumn.Add(downTarget);
						curColTimes.Add(times[index]);
						state = DN;
						currentBoxTop = downTarget;
						downTarget = currentBoxTop - boxSize;
						upTarget = currentBoxTop + boxSize * reversalSize;
					}
				}
				index++;
			}
			// At this point columns holds only completed columns. A run that hit the box cap,
			// placed no boxes or stayed in a single column leaves it null, and Draw shows the
			// error text.
			if (!(boxCount < maxBoxCount))
			{
				// there are too many boxes
				columns = null;
			}
			else if (columns.Count == 0)
			{
				// there are no boxes
				columns = null;
			}
			else
			{
				// everything is good
				columns.Add(currentColumn);
				// The still-open last column is added only here, after the loop.
				timestampColumns.Add(curColTimes);
				// Each column's first time becomes one time-axis value, so the x axis is indexed
				// by column rather than by bar.
				DateTime?[] timeAxisInfo = new DateTime?[timestampColumns.Count];
				for (index = 0; index < timeAxisInfo.Length; index++)
				{
					timeAxisInfo[index] = (DateTime?)(((ArrayList) timestampColumns[index])[0]);
				}
				timeAxis.dateTimeValues = timeAxisInfo;
			}
		}

		/// <summary> draws the figure
		/// </summary>
		/// <param name="g">the graphics environment in which to draw
		/// </param>
		public virtual void Draw(Graphics g)
		{
			// With no columns the localized error message is centered in the plot area; plotarea
			// bounds are fractions of the drawing size measured from the bottom, hence the
			// subtraction from maxY.
			if (columns == null)
			{
				String errorString = Strings.GetString("PointAndFigure.errorMessage");
				g.SetFont(styleConstants.GetMediumTextFont());
				FontMetrics fm = g.GetFontMetrics();
				int w = fm.StringWidth(errorString);
				int right = (int) (plotarea.urX * plotarea.globals.maxX);
				int left = (int) (plotarea.llX * plotarea.globals.maxX);
				int cx = left + (right - left)/2 - w/2;
				int top = plotarea.globals.maxY - (int) (plotarea.urY * plotarea.globals.maxY);
				int bottom = plotarea.globals.maxY - (int) (plotarea.llY * plotarea.globals.maxY);
				int cy = top + (bottom - top)/2;
				g.SetColor(StyleConstants.subtleTextColor);
				g.DrawString(errorString, cx, cy);
				return ;
			}
			GeometryTransform trans = BuildDataTransform();
			// Box height and width are the pixel sizes of one boxSize in price and of one x unit,
			// measured through the same transform used for positions.
			int boxHeight = trans.Point(0, yAxis.axisStart + boxSize).y - trans.Point(0, yAxis.axisStart).y;
			int boxWidth = trans.Point(2, 0).x - trans.Point(1, 0).x;
			int graphYHeight = plotarea.gc.globals.maxY;
			Color downColor = styleConstants.downColor;
			Color upColor = styleConstants.upColor;
			//drawing all of the bubbles for the trades
			for (int index = 0; index < columns.Count; index++)
			{
				ArrayList column = (ArrayList) columns[index];
				for (int i = 0; i < column.Count; i++)
				{
					// Each box is placed at x = column index - 0.5 so it spans its column slot,
					// and the value's magnitude gives its y position.
					double? d = (double?) column[i];
					//transforming the coordinates
					Point p = trans.Point(index - 0.5, Math.Abs(d.Value));
					//mirroring it about the x-axis
					p.y = graphYHeight - p.y;
					// The column's class gives the direction: up columns draw X boxes and down
					// columns O boxes, and a negative stored value swaps the mark.
					if (column is UpColumn)
					{
						if (d.Value < 0)
						{
							//draw a circle
							g.SetColor(downColor);
							g.DrawOval(p.x, p.y, boxWidth, boxHeight);
						}
						else
						{
							//draw an X
							g.SetColor(upColor);
							g.DrawLine(p.x, p.y, p.x + boxWidth, p.y + boxHeight);
							g.DrawLine(p.x + boxWidth, p.y, p.x, p.y + boxHeight);
						}
					}
					else if (column is DownColumn)
					{
						if (d.Value < 0)
						{
							//draw a X
							g.SetColor(upColor);
							g.DrawLine(p.x, p.y, p.x + boxWidth, p.y + boxHeight);
							g.DrawLine(p.x + boxWidth, p.y, p.x, p.y + boxHeight);
						}
						else
						{
							//draw a circle
							g.SetColor(downColor);
							g.DrawOval(p.x, p.y, boxWidth, boxHeight);
						}
					}
				}
			}
		}

		/// <summary> Build a coordinate transform
		/// </summary>
		private GeometryTransform BuildDataTransform()
		{
			return new GeometryTransform(plotarea, timeAxis, yAxis);
		}

		/// <summary> Make the point and figure chart configurable by the user.
		/// Three configurable items are allowed:  1) whether or not the box size
		/// should be updated everytime the chart updates, or whether it should just
		/// be set once and left that way; 2) what the box size is, either a
		/// default or an arbitrary value set by the user; and 3) the number of
		/// boxes needed to switch directions.
		/// </summary>
		public virtual ToolConfiguration GetConfiguration()
		{
			ToolConfiguration tc = new ToolConfiguration();
			tc.AddItem(Strings.GetString("PointAndFigure.autoBoxSize"), autoBoxSize);
			// Rounds the automatic size to decimals + 3 places before showing it and keeps the
			// rounded value in boxSize; with 2 decimals, 1.234567 becomes 1.23457.
			if (autoBoxSize)
			{
				//cleaning up the default value for better display
				boxSize = (long) (Math.Round(boxSize*Math.Pow(10, dataHandler.decimals+3), MidpointRounding.AwayFromZero));
				boxSize = boxSize/(Math.Pow(10, dataHandler.decimals + 3));
			}
			tc.AddItem(Strings.GetString("PointAndFigure.boxSize"), new double?(boxSize), Strings.GetString("PointAndFigure.boxSizeTooltip")); 
			tc.AddItem(Strings.GetString("PointAndFigure.reversalSize"), new double?(reversalSize), Strings.GetString("PointAndFigure.reversalSizeTooltip"));
			return tc;
		}

		/// <summary>
		/// Reads the dialog values back under the same localized labels GetConfiguration used.
		/// boxSize is raised to at least one price tick, for example 0.01 with 2 decimals, and the
		/// reversal count is rounded to a whole number.
		/// </summary>
		public virtual void UpdateConfiguration(ToolConfiguration configuration)
		{
			Object o = configuration.GetValue(Strings.GetString("PointAndFigure.autoBoxSize"));
			autoBoxSize = ((bool) o);
			boxSize = ((double?) configuration.GetValue(Strings.GetString("PointAndFigure.boxSize"))).Value;
			boxSize = Math.Max(Math.Pow(10, -dataHandler.decimals), boxSize);
			reversalSize = Convert.ToInt32((double?) configuration.GetValue(Strings.GetString("PointAndFigure.reversalSize")));
		}

		/// <summary>
		/// Reads the tokens GetSaveString writes, in order: mode flag, box size, reversal size. A
		/// parse failure is ignored, so fields already read keep their new values and the rest keep
		/// their old ones.
		/// </summary>
		public virtual void SetupProperties(StringTokenizer st)
		{
			String boxMode = st.NextToken();
			try
			{
				autoBoxSize = boxMode.Equals("1");
				boxSize = (double) Convert.ToDouble(saveFormatter.Parse(st.NextToken()));
				reversalSize = int.Parse(st.NextToken());
			}
			catch (Exception /*e*/)
			{
			}
		}

		/// <summary>
		/// Writes mode, box size and reversal size, each followed by a semicolon, for example
		/// "1;1.25;3;" with 2 decimals.
		/// </summary>
		public virtual String GetSaveString()
		{
			System.Text.StringBuilder sb = new System.Text.StringBuilder();
			if (autoBoxSize)
			{
				sb.Append("1;");
			}
			else
			{
				sb.Append("0;");
			}
			// saveFormatter is static, so these digit settings are shared by every instance and
			// last until the next call.
			saveFormatter.SetMaximumFractionDigits(dataHandler.decimals + 2);
			saveFormatter.SetMinimumFractionDigits(dataHandler.decimals);
			sb.Append(saveFormatter.Format(boxSize) + ";");
			sb.Append(reversalSize + ";");
			return sb.ToString();
		}

		/// <summary> returns a string array containing the box values for a given bar (this method is called when the mouse moves to generate a tool tip for a point and figure bubble).
		/// </summary>
		/// <param name="bar">the bar to get the tool tip value for
		/// </param>
		public virtual String[] GetValueBoxStrings(int bar)
		{
			// The price format is built once, using the decimal count the data handler has on
			// first use.
			if (priceFormat == null)
			{
				priceFormat = DummyFormat.GetInstance(Strings.locale);
				priceFormat.SetMinimumFractionDigits(dataHandler.decimals);
				priceFormat.SetMaximumFractionDigits(dataHandler.decimals);
			}
			ArrayList column;
			String[] results;
			int n;
			// Any failure, such as a bar index outside columns or columns being null, yields an
			// empty array.
			try
			{
				column = (ArrayList) columns[bar];
				results = new String[column.Count];
				for (n = 0; n < results.Length; n++)
				{
					results[n] = priceFormat.Format(((double?) column[n]).Value);
				}
				return results;
			}
			catch (Exception /*e*/)
			{
				return new String[0];
			}
		}


		/// <summary>
		/// Empty subclasses that mark a column's direction by type; Draw and GetColumnColor test
		/// them with is.
		/// </summary>
		[Serializable]
		private class UpColumn:ArrayList
		{
		}
	
		[Serializable]
		private class DownColumn:ArrayList
		{
		}

		/// <summary> returns the color of a column
		/// </summary>
		/// <param name="bar">the column to get the color of
		/// </param>
		internal virtual Color GetColumnColor(int bar)
		{
			// A column that is not an UpColumn gets the down color; a bad index or a null columns
			// list gives black.
			try
			{
				if (columns[bar] is UpColumn)
					return styleConstants.upColor;
				return styleConstants.downColor;
			}
			catch (Exception /*e*/)
			{
				return Color.black;
			}
		}
	}
}
