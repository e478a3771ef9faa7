/*
 * Draws an ellipse on one chart window from two anchors whose X holds a time in milliseconds
 * (DateTime ticks divided by 10000) and whose Y holds a price. While the user drags,
 * DoOvalHairline and Paint sketch a rubber-band outline; AddToChart then turns the press and
 * release points into ordered anchors and hands the shape to the chart. Draw maps each anchor time
 * to a bar index, projects it to pixels and caches the normalised corners in startPoint, endPoint
 * and the inherited anchor points. Contains, VDistanceFromMouse, Highlight and Paint read those
 * cached corners, so they depend on a Draw having run first. GetSaveString and the configuration
 * methods carry the same fields out and back in.
 */
namespace valrinex.prochart.tools
{
	using Datum = valrinex.prochart.chart.Datum;
	using Transform = valrinex.prochart.chart.Transform;
	using Color = net.awt.Color;
	using Graphics = net.awt.Graphics;
	using Graphics2D = net.awt.Graphics2D;
	using BasicStroke = net.awt.BasicStroke;
	using Point = net.awt.Point;
	using Stroke = net.awt.Stroke;
	using MouseEvent = net.awt.events.MouseEvent;
	using ActionEvent = net.awt.events.ActionEvent;
	using StringBuilder = System.Text.StringBuilder;
	using DateTime = System.Nullable<System.DateTime>;
	using Math = System.Math;
	using SimpleDateFormat = ILOG.J2CsMapping.Text.SimpleDateFormat;
	using DummyFormat = ILOG.J2CsMapping.Text.DummyFormat;

	using ChartWindow = valrinex.prochart.chart.ChartWindow;
	public class Oval : Trendline, MouseActionProcessor, Saveable, Configurable
	{

	  /// <summary>
	  /// Top-left corner in screen pixels once Draw has ordered the coordinates; null until the
	  /// first Draw, which Contains checks for.
	  /// </summary>
	  internal Point startPoint;
	  internal Point endPoint;

	  /// <summary>
	  /// When true, Draw fills the ellipse in the current colour and ignores line style and width;
	  /// it is saved as 1 or 0.
	  /// </summary>
	  public bool doFill = false;

	  public Oval() : base()
	  {
			base.descriptionString = Strings.GetString("Oval.defaultDescription");
			base.startString = Strings.GetString("Oval.start");
			base.endString = Strings.GetString("Oval.end");
	  }

	  public Oval(Datum anchorOne, Datum anchorTwo, ChartPanel panel, int window) : base(anchorOne,anchorTwo,0,Color.black,panel,window)
	  {
		descriptionString = "Oval";
	  }

	  public override void Draw(Graphics g)
	  {
		g = GetClippedWindow(g);

		// Anchor X counts milliseconds, so multiplying by 10000 rebuilds DateTime ticks; e.g. X
		// 1000 gives 10,000,000 ticks, one second after DateTime.MinValue.
		DateTime timeOne = new DateTime(new System.DateTime((long)anchorOne.GetX() * 10000L));
		double indexOne = chart.GetIndexForTime(timeOne);
		DateTime timeTwo = new DateTime(new System.DateTime((long)anchorTwo.GetX() * 10000L));
		double indexTwo = chart.GetIndexForTime(timeTwo);

		// The projected datums carry the bar index in place of the time, because the transform
		// places points by index.
		Datum bodyAnchor = new Datum(indexTwo, anchorTwo.GetY(), null);
		Datum startAnchor = new Datum(indexOne, anchorOne.GetY(), null);

		Transform transform = GetTransform();

		g.SetColor(color);

		startPoint = transform.Point(startAnchor.GetX(), startAnchor.GetY());
		// Flips y against the global maximum Y to get a screen position; e.g. a maximum of 400 and
		// a transformed y of 150 give 250.
		startPoint.y = chart.GetGlobals().GetMaxY() - startPoint.y;

		endPoint = transform.Point(bodyAnchor.GetX(), bodyAnchor.GetY());
		endPoint.y = chart.GetGlobals().GetMaxY() - endPoint.y;

		// The two swaps make startPoint the top-left and endPoint the bottom-right corner whatever
		// the anchor order; e.g. (120,80) and (40,30) become (40,30) and (120,80), a box 80 wide
		// and 50 high.
		if (startPoint.x > endPoint.x)
		{
		  int temp = startPoint.x;
		  startPoint.x = endPoint.x;
		  endPoint.x = temp;
		}

		if (startPoint.y > endPoint.y)
		{
		  int temp = startPoint.y;
		  startPoint.y = endPoint.y;
		  endPoint.y = temp;
		}

		// The inherited anchor points now share these same Point objects, so Paint's move preview
		// starts from the ordered corners.
		anchorPointOne = startPoint;
		anchorPointTwo = endPoint;

		if (doFill)
		{
		  g.FillOval(startPoint.x, Math.Min(startPoint.y, endPoint.y), Math.Abs(endPoint.x - startPoint.x), Math.Abs(endPoint.y - startPoint.y));
		}
		else
		{
		  float[] dashPattern = null;
		  // Style 4 selects the dash pattern and style 3 the dot pattern; any other value keeps a
		  // null pattern, which strokes a solid line.
		  if (lineStyle == Trendline.DASH)
		  {
			dashPattern = dashArray;
		  }
		  else if (lineStyle == Trendline.DOT)
		  {
			dashPattern = dotArray;
		  }

		  // The stroke uses the configured width, flat ends, mitred joins with a limit of 10 and
		  // no dash offset.
		  Stroke stroke = new BasicStroke(lineWidth, BasicStroke.CAP_BUTT, BasicStroke.JOIN_MITER, 10.0f, dashPattern, 0.0f);
		  ((Graphics2D)g).SetStroke(stroke);

		  g.DrawOval(startPoint.x, Math.Min(startPoint.y, endPoint.y), Math.Abs(endPoint.x - startPoint.x), Math.Abs(endPoint.y - startPoint.y));
		}
	  }

	  /// <summary>
	  /// Produces "OVD;window;time1;price1;time2;price2;colour;fill;description;width;style;" with
	  /// a trailing separator; times are written to the minute, so seconds in an anchor are not
	  /// kept.
	  /// </summary>
	  public override string GetSaveString()
	  {
		StringBuilder stb = new StringBuilder("OVD;");
		stb.Append(window + ";");
		SimpleDateFormat format = new SimpleDateFormat("yyyy MMdd HH:mm");
		DummyFormat dummy = CommandProcessor.saveFormatter;

		string dateString = format.Format(new System.DateTime((long)anchorOne.GetX() * 10000L));
		stb.Append(dateString + ";" + dummy.Format(anchorOne.GetY()) + ";");

		dateString = format.Format(new System.DateTime((long)anchorTwo.GetX() * 10000L));
		stb.Append(dateString + ";" + dummy.Format(anchorTwo.GetY()) + ";");

		stb.Append(commandProcessor.GetColorSaveString(color) + ";");
		stb.Append(doFill ? "1" : "0");
		stb.Append(";");
		stb.Append(descriptionString + ";");
		stb.Append(lineWidth + ";");
		stb.Append(lineStyle + ";");

		return stb.ToString();
	  }

	  /// <summary>
	  /// Tests the cached bounding box with strict bounds, so points on the edge miss while points
	  /// in the box corners, outside the curve, still count as hits.
	  /// </summary>
	  public override bool Contains(Point p)
	  {
		if (startPoint == null || endPoint == null)
		{
			return false; // trendline not Drawn.
		}
		// Points in another chart window are rejected even when they fall inside the box's pixel
		// range.
		if (!InWindow(p))
		{
		   return false;
		}

		if (p.x > startPoint.x && p.x < endPoint.x)
		{
		  if (p.y > startPoint.y && p.y < endPoint.y)
		  {
			return true;
		  }
		}
		return false;
	  }

	  /// <summary>
	  /// True only when the window index under p equals the window the oval was placed in.
	  /// </summary>
	  protected internal bool InWindow(Point p)
	  {
		return window == panel.innerChart.GetWindow(p);
	  }

	  /// <summary>
	  /// Gives 0 when the mouse lies in the box widened by 5 pixels on every side, else 100; e.g.
	  /// for a box spanning x 40 to 120, x 123 still counts; needs both corners set by Draw.
	  /// </summary>
	  public override int VDistanceFromMouse(int x, int y)
	  {
		if (x >= startPoint.x - 5 && x <= endPoint.x + 5)
		{
		  if (y >= startPoint.y - 5 && y <= endPoint.y + 5)
		  {
			return 0;
		  }
		}
		return 100;
	  }

		public override string GetDescription()
		{
			StringBuilder orig = new StringBuilder(descriptionString);
			DateTime anchorOneDate = new DateTime(new System.DateTime((long)anchorOne.GetX() * 1000 * 10));
			DateTime anchorTwoDate = new DateTime(new System.DateTime((long)anchorTwo.GetX() * 1000 * 10));
			orig.Append("|" + startString + dateFormat.Format(anchorOneDate));
			orig.Append("|" + endString + dateFormat.Format(anchorTwoDate));
			return orig.ToString();
		}

	  /// <summary>
	  /// Markers go on all four box corners, built from the two cached corners.
	  /// </summary>
	  public override void Highlight(Graphics g)
	  {
		g = GetClippedWindow(g);
		ChartPanel.DrawMarker(g, startPoint);
		ChartPanel.DrawMarker(g, endPoint);
		ChartPanel.DrawMarker(g, new Point(startPoint.x, endPoint.y));
		ChartPanel.DrawMarker(g, new Point(endPoint.x, startPoint.y));
	  }


	  /// <summary>
	  /// Before a move the sketch follows the mouse from the first press; during a move only the
	  /// anchors being edited are shifted by the move deltas.
	  /// </summary>
	  public override void Paint(Graphics g)
	  {
		g.SetColor(panel.xorColor);

		if (!isMoving)
		{
			DoOvalHairline(g, mouseMovePoint);
		} else
		{
		  Point onePoint = new Point(anchorPointOne.x, anchorPointOne.y);
		  Point twoPoint = new Point(anchorPointTwo.x, anchorPointTwo.y);

		  if (editingAnchorOne)
		  {
			onePoint = new Point(anchorPointOne.x + moveDeltaX, anchorPointOne.y + moveDeltaY);
		  }
		  if (editingAnchorTwo)
		  {
			twoPoint = new Point(anchorPointTwo.x + moveDeltaX, anchorPointTwo.y + moveDeltaY);
		  }

		  ChartPanel.DrawMarker(g, onePoint);
		  ChartPanel.DrawMarker(g, twoPoint);

		  // Edit boxes are rebuilt as 18-pixel squares centred on the shown anchors, so the grab
		  // areas follow what is drawn.
		  editAnchorOneBox = new net.awt.Rectangle(onePoint.x - 9, onePoint.y - 9, 18, 18);
		  editAnchorTwoBox = new net.awt.Rectangle(twoPoint.x - 9, twoPoint.y - 9, 18, 18);

		  g.DrawOval(onePoint.x, Math.Min(onePoint.y, twoPoint.y), Math.Abs(twoPoint.x - onePoint.x), Math.Abs(twoPoint.y - onePoint.y));
		}

	  }

	  /// <summary>
	  /// Clamps p in place, changing the caller's point object: x to the chart's left and right
	  /// edges, y to the raw top and bottom of the oval's window.
	  /// </summary>
	  protected internal void DoOvalHairline(Graphics g, Point p)
	  {
		if (p == null || chart == null)
		{
			return;
		}
		if (p.x > chart.GetRightEdge())
		{
		  p.x = chart.GetRightEdge();
		} else if (p.x < chart.GetLeftEdge())
		{
		  p.x = chart.GetLeftEdge();
		}

		// The x clamp above still applies when the window is -1; only the y clamp and the drawing
		// are skipped.
		if (window == -1)
		{
		  return;
		}
		if (p.y < chart.GetWindow(window).GetRawTopEdge())
		{
		  p.y = chart.GetWindow(window).GetRawTopEdge();
		}
		else if (p.y > chart.GetWindow(window).GetRawBottomEdge())
		{
		  p.y = chart.GetWindow(window).GetRawBottomEdge();
		}

		g.SetColor(panel.xorColor);
		// Min and Abs let the sketch be dragged in any direction from the first press.
		g.DrawOval(Math.Min(firstMousePress.x, p.x), Math.Min(firstMousePress.y, p.y), Math.Abs(p.x - firstMousePress.x), Math.Abs(p.y - firstMousePress.y));
	  }
	   /// <summary>
	   /// Converts press and release into datums in the oval's window, then swaps prices so
	   /// anchorOne holds the higher one and swaps times so anchorOne holds the earlier one; e.g.
	   /// press at (t2, 50) and release at (t1, 60), t1 before t2, end as anchorOne (t1, 60) and
	   /// anchorTwo (t2, 50).
	   /// </summary>
	   protected internal override void AddToChart(Point p)
	   {
		 if (p == null || firstMousePress == null)
		 {
			return;
		 }
		 anchorOne = panel.DatumForPoint(firstMousePress, window);
		 anchorTwo = panel.DatumForPoint(p, window);

		 double temp;
		 if (anchorTwo.GetY() > anchorOne.GetY())
		 {
			temp = anchorTwo.GetY();
			anchorTwo.SetY(anchorOne.GetY());
			anchorOne.SetY(temp);
		 }

		 DateTime holder;
		// Times are compared in whole milliseconds, the same unit X stores.
		if (anchorOne.GetTimestamp().Value.Ticks / 10000 > anchorTwo.GetTimestamp().Value.Ticks / 10000)
		{
			holder = anchorOne.GetTimestamp();
			anchorOne.SetX(anchorTwo.GetTimestamp().Value.Ticks / 10000);
			anchorTwo.SetX(holder.Value.Ticks / 10000);
		}

		// The oval is handed to the chart only after both anchors are ordered.
		chart.AddBackgroundDrawObject(this, window);
	   }

	  /// <summary>
	  /// Items are keyed by localised labels, and UpdateConfiguration must read them back with the
	  /// same keys; the width travels wrapped in LineWidth.
	  /// </summary>
	  public override ToolConfiguration GetConfiguration()
	  {
		ToolConfiguration tc = new ToolConfiguration();
		tc.commandProcessor = dataHandler.panel.commandProcessor;
		tc.AddItem(Strings.GetString("Oval.description"), descriptionString);
		tc.AddItem(Strings.GetString("Oval.anchorOne"), anchorOne);
		tc.AddItem(Strings.GetString("Oval.anchorTwo"), anchorTwo);
		tc.AddItem(Strings.GetString("Oval.color"), color);
		tc.AddItem(Strings.GetString("Oval.fill"), doFill);
		tc.AddItem(Strings.GetString("Oval.lineStyle"), lineStyle);
		tc.AddItem(Strings.GetString("Oval.lineWidth"), new LineWidth(lineWidth));
		return tc;
	  }

	  /// <summary>
	  /// Every value is cast without checks, so a missing or mistyped item throws partway through,
	  /// leaving the fields already read updated and doFill, which is assigned last, unchanged.
	  /// </summary>
	  public override void UpdateConfiguration(ToolConfiguration tc)
	  {
		descriptionString = (string)tc.GetValue(Strings.GetString("Oval.description"));
		anchorOne = (Datum)tc.GetValue(Strings.GetString("Oval.anchorOne"));
		anchorTwo = (Datum)tc.GetValue(Strings.GetString("Oval.anchorTwo"));
		color = (Color)tc.GetValue(Strings.GetString("Oval.color"));
		object _doFill = tc.GetValue(Strings.GetString("Oval.fill"));
		lineStyle = ((int?)tc.GetValue(Strings.GetString("Oval.lineStyle"))).Value;
		lineWidth = ((LineWidth)tc.GetValue(Strings.GetString("Oval.lineWidth"))).IntValue();

		doFill = (bool)_doFill;

		// The redraw happens only when the oval is attached to a panel.
		if (panel != null)
		{
		  panel.RedrawChart();
		}
	  }
	}

}
