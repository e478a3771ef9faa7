/*
 * Keeps a vertical line tied to a moment in time and draws it through every visible chart window.
 * Draw turns the anchor time into a bar index, finds its x pixel through the price window's
 * transform and strokes that x in each window on its own clipped graphics copy. AddToChart, Move
 * and UpdateConfiguration change only the anchor time and the style fields, and GetSaveString
 * writes them out.
 */
namespace valrinex.prochart.tools
{
	using Datum = valrinex.prochart.chart.Datum;
	using FinanceChart = valrinex.prochart.chart.FinanceChart;
	using ChartWindow = valrinex.prochart.chart.ChartWindow;
	using Transform = valrinex.prochart.chart.Transform;
	using GeometryTransform = valrinex.prochart.chart.GeometryTransform;
	using Condition = valrinex.prochart.alerts.Condition;
	using Measurable = valrinex.prochart.alerts.Measurable;
	using Color = net.awt.Color;
	using Point = net.awt.Point;
	using Iterator = ILOG.J2CsMapping.Collections.IIterator;
	using SimpleDateFormat = ILOG.J2CsMapping.Text.SimpleDateFormat;
	using IteratorAdapter = ILOG.J2CsMapping.Collections.IteratorAdapter;
	using DateTime = System.Nullable<System.DateTime>;

	public class FixedVerticalLine : VerticalLine, Configurable, Measurable
	{
	  /// <summary>
	  /// Null means the line is not placed; Draw then draws nothing, and ValueAtIndex would throw
	  /// on Value.
	  /// </summary>
	  public DateTime anchor = null;

	  public Condition conditionOwner = null; // the owner is the deciding factor in if this line is Drawn.

	  public FixedVerticalLine() : base()
	  {
			base.description = Strings.GetString("FixedVerticalLine.defaultDescription");
	  }

	  public FixedVerticalLine(DateTime anchor_0, net.awt.Color color, int style, int lineWidth, FinanceChart chart, string description) : base()
	  {
		this.anchor = anchor_0;
		this.color = color;
		this.lineStyle = style;
		this.lineWidth = lineWidth;
		this.description = description;
		this.chart = chart;

	  }

	  public override void Draw(net.awt.Graphics g, bool highlight)
	  {

		if (anchor == null)
		{
			return;
		}

		int indexOne = chart.GetIndexForTime(anchor);
		// The x pixel comes from the price window alone, so every window draws the line at the
		// same x.
		Transform transform = new GeometryTransform(chart.priceWindow.plotarea, chart.timeAxis, chart.GetPriceAxis());

		int where = transform.Point(indexOne, 0).x;

		displayList = where;

		Iterator ic = new IteratorAdapter(chart.GetVisibleChartWindows().GetEnumerator());
		net.awt.Graphics gmain = g;

		while (ic.HasNext())
		{
		  ChartWindow cw = (ChartWindow)ic.Next();
		  // Each window gets a fresh copy of the caller's graphics, so one window's clipping does
		  // not carry into the next, and the copy is disposed after drawing.
		  g = cw.GetClippedWindow(gmain.Create());
		  DrawOnPlotarea(g, where, cw.plotarea, highlight);
		  g.Dispose();
		}
	  }

	  public override string GetSaveString()
	  {
		SimpleDateFormat format = new SimpleDateFormat("yyyy MMdd HH:mm");

		// Layout is "FLD;time;colour;style;width;window;description" with no trailing separator;
		// the time is written to the minute.
		return "FLD;" + format.Format(anchor) + ";" + commandProcessor.GetColorSaveString(color) + ";" + lineStyle + ";" + lineWidth + ";" + window + ";" + description;
	  }

	  protected internal override void AddToChart(int where)
	  {
		// Dividing the ticks by 10000 and multiplying back drops any part below one millisecond.
		anchor = new DateTime(new System.DateTime(chart.DatumAtLocation(where).GetTimestamp().Value.Ticks / 10000 * 10000));
		color = Color.darkGray;
		chart.verticalLines.Add(this);
	  }

	   public override ToolConfiguration GetConfiguration()
	   {
		 ToolConfiguration tc = new ToolConfiguration();
		 tc.commandProcessor = panel.commandProcessor;
		 tc.AddItem(Strings.GetString("VerticalLine.descriptionString"), description);
		 tc.AddItem(Strings.GetString("VerticalLine.anchor"), anchor);
		 tc.AddItem(Strings.GetString("VerticalLine.color"), color);
		 tc.AddItem(Strings.GetString("VerticalLine.lineStyle"), lineStyle);
		 tc.AddItem(Strings.GetString("VerticalLine.lineWidth"), new LineWidth(lineWidth));
		 return tc;
	   }

	   public override void UpdateConfiguration(ToolConfiguration tc)
	   {
		 description = (string)tc.GetValue(Strings.GetString("VerticalLine.descriptionString"));
		 anchor = (DateTime)tc.GetValue(Strings.GetString("VerticalLine.anchor"));
		 color = (Color)tc.GetValue(Strings.GetString("VerticalLine.color"));
		 lineStyle = ((int?)tc.GetValue(Strings.GetString("VerticalLine.lineStyle"))).Value;
		 lineWidth = ((LineWidth)tc.GetValue(Strings.GetString("VerticalLine.lineWidth"))).IntValue();
	   }

	  public override void Move(Point from, Point to)
	  {
		// Looks the point up in window 1 and keeps only its time, so vertical mouse motion has no
		// effect.
		anchor = panel.DatumForPoint(to, 1).GetTimestamp();
		panel.Repaint();
	  }

	  /// <summary>
	  /// Returns the anchor time in milliseconds for every index, since the line has one value
	  /// across the chart.
	  /// </summary>
	  public virtual double ValueAtIndex(int index)
	  {
		return anchor.Value.Ticks / 10000;
	  }

	}
}
