/*
 * Draws a triangle from three time-and-price anchors on one chart window, either outlined in a
 * dash style or filled. Creation takes three presses: ProcessMousePress records the first two
 * points and calls AddToChart on the third, while Paint sketches the edges in between. Draw
 * converts each anchor time to a bar index and then to pixels, and caches the vertices and a
 * Polygon that Contains and VDistanceFromMouse use. StartMove, Move, Paint and FinishMove extend
 * the inherited two-anchor editing to the third vertex through editingAnchorThree, the shared move
 * deltas and editAnchorThreeBox.
 */
namespace valrinex.prochart.tools
{

	using Datum = valrinex.prochart.chart.Datum;
	using FinanceChart = valrinex.prochart.chart.FinanceChart;
	using Transform = valrinex.prochart.chart.Transform;
	using Color = net.awt.Color;
	using Graphics = net.awt.Graphics;
	using Graphics2D = net.awt.Graphics2D;
	using BasicStroke = net.awt.BasicStroke;
	using Point = net.awt.Point;
	using Stroke = net.awt.Stroke;
	using MouseEvent = net.awt.events.MouseEvent;
	using Polygon = net.awt.Polygon;
	using ActionEvent = net.awt.events.ActionEvent;
	using StringBuilder = System.Text.StringBuilder;
	using DateTime = System.Nullable<System.DateTime>;
	using SimpleDateFormat = ILOG.J2CsMapping.Text.SimpleDateFormat;
	using DummyFormat = ILOG.J2CsMapping.Text.DummyFormat;

	public class Triangle : Trendline, MouseActionProcessor, Saveable
	{

	  /// <summary>
	  /// True while a drag should shift the third vertex; set in StartMove and cleared in
	  /// FinishMove.
	  /// </summary>
	  internal bool editingAnchorThree = false;

	  internal Point point1;
	  internal Point point2;
	  internal Point point3;

	  /// <summary>
	  /// Pixel point of the second press; while it is null, ProcessMousePress and Paint treat the
	  /// shape as having only its first point.
	  /// </summary>
	  internal Point secondMousePress;

	  internal Datum anchorThree;

	  internal Point anchorPointThree;

	  internal net.awt.Rectangle editAnchorThreeBox;

	  /// <summary>
	  /// Time of the third anchor, cached by Draw; GetDescription reads it, so it stays null until
	  /// the first Draw.
	  /// </summary>
	  internal DateTime dateThree;

	  /// <summary>
	  /// Vertex polygon from the last completed Draw, used for hit tests; null before the first
	  /// Draw.
	  /// </summary>
	  internal Polygon polygon;

	  internal bool doFill = false;

	  /// <summary>
	  /// Localised vertex labels, loaded once by GetDescription on first use.
	  /// </summary>
	  internal string p1 = null;
	  internal string p2 = null;
	  internal string p3 = null;

	  public Triangle() : base()
	  {
			base.descriptionString = Strings.GetString("Triangle.defaultDescription");
	  }

	 /// <summary>
	 /// Any fill value other than 1 leaves the triangle unfilled.
	 /// </summary>
	 public Triangle(Datum anchorOne, Datum anchorTwo, Datum anchorThree_0, ChartPanel panel, int window, Color color, int fill, string description) : base(anchorOne, anchorTwo, 0, Color.black, panel, window)
	 {
		descriptionString = description;
		if (fill == 1)
		{
		  doFill = true;
		}
		anchorThree = anchorThree_0;
		this.color = color;
	 }

	  public override void Draw(Graphics g)
	  {

		// Returns before the graphics is clipped when any anchor is missing.
		if (anchorOne == null || anchorTwo == null || anchorThree == null)
		{
			return;
		}

		g = GetClippedWindow(g);

		DateTime timeOne = new DateTime(new System.DateTime((long)anchorOne.GetX() * 10000L));
		double indexOne = chart.GetIndexForTime(timeOne);
		DateTime timeTwo = new DateTime(new System.DateTime((long)anchorTwo.GetX() * 10000L));
		double indexTwo = chart.GetIndexForTime(timeTwo);
		dateThree = new DateTime(new System.DateTime((long)anchorThree.GetX() * 10000L));
		double indexThree = chart.GetIndexForTime(dateThree);

		Datum bodyAnchor = new Datum(indexTwo, anchorTwo.GetY(), null);
		Datum startAnchor = new Datum(indexOne, anchorOne.GetY(), null);
		Datum lastAnchor = new Datum(indexThree, anchorThree.GetY(), null);

		// If any time cannot be mapped to a bar index, drawing is skipped and the vertices and
		// polygon from the previous Draw stay cached.
		if (indexOne == FinanceChart.BAD_TIME_INDEX || indexTwo == FinanceChart.BAD_TIME_INDEX || indexThree == FinanceChart.BAD_TIME_INDEX)
		{
		  return;
		}

		Transform transform = GetTransform();

		g.SetColor(color);

		// Vertices are not reordered; each keeps its own anchor's position, with y flipped against
		// the global maximum Y.
		point1 = transform.Point(startAnchor.GetX(), startAnchor.GetY());
		point1.y = chart.GetGlobals().GetMaxY() - point1.y;

		point2 = transform.Point(bodyAnchor.GetX(), bodyAnchor.GetY());
		point2.y = chart.GetGlobals().GetMaxY() - point2.y;

		point3 = transform.Point(lastAnchor.GetX(), lastAnchor.GetY());
		point3.y = chart.GetGlobals().GetMaxY() - point3.y;

		// Sharing these Point objects lets the move preview start from the drawn positions.
		anchorPointOne = point1;
		anchorPointTwo = point2;
		anchorPointThree = point3;

		int[] pointsX = new int[] {point1.x, point2.x, point3.x};
		int[] pointsY = new int[] {point1.y, point2.y, point3.y};

		if (doFill)
		{
		  g.FillPolygon(pointsX, pointsY, 3);
		}
		else
		{
		  float[] dashPattern = null;
		  // Style 4 dashes, style 3 dots, and any other value strokes a solid line.
		  if (lineStyle == Trendline.DASH)
		  {
			dashPattern = dashArray;
		  }
		  else if (lineStyle == Trendline.DOT)
		  {
			dashPattern = dotArray;
		  }

		  Stroke stroke = new BasicStroke(lineWidth, BasicStroke.CAP_BUTT, BasicStroke.JOIN_MITER, 10.0f, dashPattern, 0.0f);
		  ((Graphics2D)g).SetStroke(stroke);

		  g.DrawPolygon(pointsX, pointsY, 3);
		}

		// The polygon is rebuilt on each completed Draw, filled or not, so hit tests follow the
		// current geometry.
		polygon = new Polygon(pointsX, pointsY, 3);
	  }

	  /// <summary>
	  /// Layout is "TAD;window;t1;p1;t2;p2;t3;p3;colour;fill;description;width;style;" with a
	  /// trailing separator; times are written to the minute.
	  /// </summary>
	  public override string GetSaveString()
	  {
		StringBuilder stb = new StringBuilder("TAD;");
		stb.Append(window + ";");
		SimpleDateFormat format = new SimpleDateFormat("yyyy MMdd HH:mm");
		DummyFormat dummy = CommandProcessor.saveFormatter;

		string dateString = format.Format(new System.DateTime((long)anchorOne.GetX() * 10000L));
		stb.Append(dateString + ";" + dummy.Format(anchorOne.GetY()) + ";");

		dateString = format.Format(new System.DateTime((long)anchorTwo.GetX() * 10000L));
		stb.Append(dateString + ";" + dummy.Format(anchorTwo.GetY()) + ";");

		dateString = format.Format(new System.DateTime((long)anchorThree.GetX() * 10000L));
		stb.Append(dateString + ";" + dummy.Format(anchorThree.GetY()) + ";");

		stb.Append(commandProcessor.GetColorSaveString(color) + ";");
		stb.Append(doFill ? "1" : "0");
		stb.Append(";");
		stb.Append(descriptionString + ";");
		stb.Append(lineWidth + ";");
		stb.Append(lineStyle + ";");

		return stb.ToString();
	  }

	  /// <summary>
	  /// Exact point-in-triangle test, limited to the triangle's own window; false before the first
	  /// Draw.
	  /// </summary>
	  public override bool Contains(Point p)
	  {
		if (!InWindow(p))
		{
		   return false;
		}
		return polygon != null && polygon.Contains(p);
	  }

	  protected internal bool InWindow(Point p)
	  {
		return window == panel.innerChart.GetWindow(p);
	  }

	  /// <summary>
	  /// Returns 0 inside the polygon's bounding box grown by 5 pixels left, right and below but
	  /// not above, else 100; e.g. bounds spanning y 100 to 160 accept y 101 to 164; needs the
	  /// polygon from Draw.
	  /// </summary>
	  public override int VDistanceFromMouse(int x, int y)
	  {
		net.awt.Rectangle bounds = polygon.GetBounds();
		if (x > bounds.x - 5 && x < bounds.x + bounds.width + 5)
		{
		  if (y > bounds.y && y < bounds.y + bounds.height + 5)
		  {
			return 0;
		  }
		}
		return 100;
	  }

		/// <summary>
		/// The first two times come from the anchors and the third from dateThree as cached by
		/// Draw.
		/// </summary>
		public override string GetDescription()
		{
			if (p1 == null)
			{
				p1 = Strings.GetString("Triangle.p1");
				p2 = Strings.GetString("Triangle.p2");
				p3 = Strings.GetString("Triangle.p3");
			}
			StringBuilder orig = new StringBuilder(descriptionString);
			DateTime anchorOneDate = new DateTime(new System.DateTime((long)anchorOne.GetX() * 1000 * 10));
			DateTime anchorTwoDate = new DateTime(new System.DateTime((long)anchorTwo.GetX() * 1000 * 10));
			orig.Append("|" + p1 + dateFormat.Format(anchorOneDate));
			orig.Append("|" + p2 + dateFormat.Format(anchorTwoDate));
			orig.Append("|" + p3 + dateFormat.Format(dateThree));
			return orig.ToString();
		}

	  public override void Highlight(Graphics g)
	  {
		g = GetClippedWindow(g);
		ChartPanel.DrawMarker(g, point1);
		ChartPanel.DrawMarker(g, point2);
		ChartPanel.DrawMarker(g, point3);
	  }

	  /// <summary>
	  /// Returns 0 while more presses are needed, 1 once the triangle is added, and 2 when the
	  /// first press yields no assisted point, which leaves firstMousePress null so the next press
	  /// starts over; the first press also fixes the window.
	  /// </summary>
	  public override int ProcessMousePress(MouseEvent e)
	  {
		if (firstMousePress == null)
		{
		  panel.SetPaintable(this);
		  firstMousePress = panel.GetAssistedPoint(e.GetPoint());
		  if (firstMousePress == null)
		  {
			return MouseActionProcessor_Constants.ACTION_IGNORED;
		  }
		  window = chart.GetWindow(firstMousePress);
		  return MouseActionProcessor_Constants.ACTION_CONSUMED;
		}
		else if (secondMousePress == null)
		{
		  // The second point is limited before snapping; the third point below is only limited and
		  // never passed through GetAssistedPoint.
		  Point p = e.GetPoint();
		  p = LimitPoint(p);
		  secondMousePress = panel.GetAssistedPoint(p);
		  return MouseActionProcessor_Constants.ACTION_CONSUMED;
		}

		Point p2 = e.GetPoint();
		p2 = LimitPoint(p2);
		AddToChart(p2);
		// Clearing the paintable ends the sketch once the shape is added.
		panel.SetPaintable(null);
		return MouseActionProcessor_Constants.ACTION_COMPLETE;
	  }

	  public override void Paint(Graphics g)
	  {

		// Nothing is drawn until both a first press and a mouse move have happened.
		if (firstMousePress == null || mouseMovePoint == null)
		{
			return;
		}
		g.SetColor(panel.xorColor);

		// After one press the sketch is a line to the mouse; after two it is the fixed first edge
		// plus a line from the second point to the mouse.
		if (!isMoving)
		{
		  if (secondMousePress == null)
		  {
			g.DrawLine(firstMousePress.x, firstMousePress.y, mouseMovePoint.x, mouseMovePoint.y);
		  }
		  else
		  {
			g.DrawLine(firstMousePress.x, firstMousePress.y, secondMousePress.x, secondMousePress.y);
			g.DrawLine(secondMousePress.x, secondMousePress.y, mouseMovePoint.x, mouseMovePoint.y);
		  }
		}
		else
		{
		  // While moving, each vertex being edited is shifted by the current deltas and the others
		  // stay where they were drawn.
		  Point onePoint = new Point(anchorPointOne.x, anchorPointOne.y);
		  Point twoPoint = new Point(anchorPointTwo.x, anchorPointTwo.y);
		  Point threePoint = new Point(anchorPointThree.x, anchorPointThree.y);


		  if (editingAnchorOne)
		  {
			onePoint = new Point(anchorPointOne.x + moveDeltaX, anchorPointOne.y + moveDeltaY);
		  }
		  if (editingAnchorTwo)
		  {
			twoPoint = new Point(anchorPointTwo.x + moveDeltaX, anchorPointTwo.y + moveDeltaY);
		  }
		  if (editingAnchorThree)
		  {
			threePoint = new Point(anchorPointThree.x + moveDeltaX, anchorPointThree.y + moveDeltaY);
		  }

		  int[] pointsX = new int[] {onePoint.x, twoPoint.x, threePoint.x};
		  int[] pointsY = new int[] {onePoint.y, twoPoint.y, threePoint.y};

		  g.DrawPolygon(pointsX, pointsY, 3);

		  // Edit boxes are 18-pixel squares centred on the shown vertices, so the next StartMove
		  // tests against where the vertices appear.
		  editAnchorOneBox = new net.awt.Rectangle(onePoint.x - 9, onePoint.y - 9, 18, 18);
		  editAnchorTwoBox = new net.awt.Rectangle(twoPoint.x - 9, twoPoint.y - 9, 18, 18);
		  editAnchorThreeBox = new net.awt.Rectangle(threePoint.x - 9, threePoint.y - 9, 18, 18);

		  ChartPanel.DrawMarker(g, onePoint);
		  ChartPanel.DrawMarker(g, twoPoint);
		  ChartPanel.DrawMarker(g, threePoint);

		}
	  }

	  /// <summary>
	  /// The base call sets the first two flags. If exactly one is set, only that vertex moves,
	  /// even when the press is in the third box. Otherwise a press in the third box moves only the
	  /// third vertex, and any other press adds the third vertex to the base selection; e.g. both
	  /// flags set moves the whole triangle.
	  /// </summary>
	  public override bool StartMove(Point start)
	  {
		bool ret = base.StartMove(start);
		if (!ret)
		{
		  return false;
		}

		bool singleAnchor = editingAnchorOne ^ editingAnchorTwo;
		editingAnchorThree = true;

		if (singleAnchor) // just one anchor is selected.
		{
		  editingAnchorThree = false;
		}
		else if (editAnchorThreeBox != null && editAnchorThreeBox.Contains(start))
		{
		  editingAnchorOne = false;
		  editingAnchorTwo = false;
		}
		return true;
	  }

	  public override void FinishMove(Point from, Point to)
	  {
		// The deltas are saved around the base call and put back, so the third vertex gets the
		// same offset the first two were given, whatever the base call does to them.
		int tempX = moveDeltaX;
		int tempY = moveDeltaY;
		base.FinishMove(from, to);
		moveDeltaX = tempX;
		moveDeltaY = tempY;

		Transform trans = panel.GetWindowTransform(window);

		// The third vertex is recomputed from its stored datum rather than from anchorPointThree,
		// using the window transform.
		DateTime timeThree = new DateTime(new System.DateTime((long)anchorThree.GetX() * 10000L));
		int indexOne = chart.GetIndexForTime(timeThree);

		Point three = trans.Point(indexOne, anchorThree.GetY());

		three.y = chart.GetGlobals().GetMaxY() - three.y;

		if (editingAnchorThree)
		{
		  three.Translate(moveDeltaX, moveDeltaY);
		}

		// Snap style 2 is forced only for this conversion and restored right after, so the user's
		// setting is kept.
		int old = panel.GetSnapStyle();
		panel.SetSnapStyle(2);

		Datum one = panel.DatumForPoint(three, window);
		panel.SetSnapStyle(old);

		// If the point maps to no datum, the third anchor keeps its previous value.
		if (one != null)
		{
		  anchorThree = one;
		}

		editingAnchorThree = false;
		// Deltas are cleared so the next Paint shifts no vertex.
		moveDeltaX = moveDeltaY = 0;

		if (panel.GetGUIConnector() != null)
		{
			panel.GetGUIConnector().MoveDrawItem(this);
		}
	  }

	  public override void Move(Point from, Point to)
	  {
		// The vertical delta is stored at once; the horizontal one only when every edited vertex
		// stays strictly between the window's left and right edges. E.g. with the right edge at
		// 500, vertex two at 490 and a 15-pixel drag to 505, the call returns, keeps the old x
		// delta and skips the repaint.
		int movementX = to.x - from.x;
		moveDeltaY = to.y - from.y;

		int rightEdge = chart.GetWindow(window).GetRightEdge();
		int leftEdge = chart.GetWindow(window).GetLeftEdge();
		if (editingAnchorTwo && (anchorPointTwo.x + movementX >= rightEdge || anchorPointTwo.x + movementX <= leftEdge))
		{
			return;
		}
		if (editingAnchorOne && (anchorPointOne.x + movementX >= rightEdge || anchorPointOne.x + movementX <= leftEdge))
		{
			return;
		}
		if (editingAnchorThree && (anchorPointThree.x + movementX >= rightEdge || anchorPointThree.x + movementX <= leftEdge))
		{
			return;
		}

		moveDeltaX = movementX;

		panel.SetPaintable(this);
		panel.Repaint();
	  }

	  /// <summary>
	  /// Anchors keep press order, with no sorting by time or price; the third comes from p.
	  /// </summary>
	  protected internal override void AddToChart(Point p)
	  {
		if (p == null || firstMousePress == null)
		{
		 return;
		}

		anchorOne = panel.DatumForPoint(firstMousePress, window);
		anchorTwo = panel.DatumForPoint(secondMousePress, window);
		anchorThree = panel.DatumForPoint(p, window);
		chart.AddBackgroundDrawObject(this, window);
	  }

	  /// <summary>
	  /// Items are keyed by localised labels that UpdateConfiguration must read back unchanged.
	  /// </summary>
	  public override ToolConfiguration GetConfiguration()
	  {
		ToolConfiguration tc = new ToolConfiguration();
		tc.commandProcessor = dataHandler.panel.commandProcessor;
		tc.AddItem(Strings.GetString("Triangle.description"), descriptionString);
		tc.AddItem(Strings.GetString("Triangle.anchorOne"), anchorOne);
		tc.AddItem(Strings.GetString("Triangle.anchorTwo"), anchorTwo);
		tc.AddItem(Strings.GetString("Triangle.anchorThree"), anchorThree);
		tc.AddItem(Strings.GetString("Triangle.color"), color);
		tc.AddItem(Strings.GetString("Triangle.fill"), doFill);
		tc.AddItem(Strings.GetString("Triangle.lineStyle"), lineStyle);
		tc.AddItem(Strings.GetString("Triangle.lineWidth"), new LineWidth(lineWidth));
		return tc;
	  }

	  /// <summary>
	  /// Each value is cast without checks, so a missing or mistyped item throws partway through,
	  /// leaving the fields already read updated.
	  /// </summary>
	  public override void UpdateConfiguration(ToolConfiguration tc)
	  {
		descriptionString = (string)tc.GetValue(Strings.GetString("Triangle.description"));
		anchorOne = (Datum)tc.GetValue(Strings.GetString("Triangle.anchorOne"));
		anchorTwo = (Datum)tc.GetValue(Strings.GetString("Triangle.anchorTwo"));
		anchorThree = (Datum)tc.GetValue(Strings.GetString("Triangle.anchorThree"));
		color = (Color)tc.GetValue(Strings.GetString("Triangle.color"));
		object _doFill = tc.GetValue(Strings.GetString("Triangle.fill"));
		doFill = (bool)_doFill;
		lineStyle = ((int?)tc.GetValue(Strings.GetString("Triangle.lineStyle"))).Value;
		lineWidth = ((LineWidth)tc.GetValue(Strings.GetString("Triangle.lineWidth"))).IntValue();
		if (panel != null)
		{
		  panel.RedrawChart();
		}
	  }
	}

}
