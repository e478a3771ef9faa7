/*
 * Draws a rectangle between two chart anchors whose X values are millisecond timestamps, mapping
 * each one to a bar index and then through the chart transform to device pixels. Draw caches the
 * resulting corners in startPoint, endPoint and the inherited anchor points. Contains,
 * VDistanceFromMouse, Highlight and the drag preview in Paint all read those cached pixels, so
 * Draw must run before hit-testing. AddToChart builds the anchors from the press and release
 * points, GetSaveString writes them as one semicolon-separated line, and the configuration pair
 * exchanges the same fields under labels looked up from Strings.
 */
using System;
using valrinex.prochart;
using valrinex.prochart.chart;
using net.awt;
namespace valrinex.prochart.tools
{
	
	/// <summary> 
	/// Rectangle Tool; you will have to do some subclassing for your own rectangle,
	/// this one just draws em...
	/// </summary>
	
	public class Rectangle : Trendline
	{
		/// <summary>
		/// Device-pixel corners from the last Draw; they stay null until then, and Contains treats
		/// that as no hit.
		/// </summary>
		internal net.awt.Point startPoint;
		internal net.awt.Point endPoint;
		/// <summary>
		/// When true, Draw fills the area and ignores line style and width; it is saved as 1 or 0.
		/// </summary>
		public bool doFill = false;
		
		/// <summary> Default constructor</summary>
		public Rectangle()
		{
			InitBlock();
		}
		private void  InitBlock()
		{
			descriptionString = Strings.GetString("Rectangle.defaultDescription");
		}
		
		/// <summary> Constructor</summary>
		public Rectangle(Datum anchorOne, Datum anchorTwo, ChartPanel panel, int window):base(anchorOne, anchorTwo, 0, net.awt.Color.black, panel, window)
		{
			InitBlock();
		}
		public override void  Draw(net.awt.Graphics g)
		{
			g = GetClippedWindow(g);
			// Anchor X is in milliseconds, and multiplying by 10000 gives DateTime ticks, so an X
			// of 1000 becomes 10,000,000 ticks, one second.
			System.DateTime anchorOneTime = new System.DateTime((long) anchorOne.GetX() * 10000L);
			double anchorOneIndex = this.chart.GetIndexForTime(anchorOneTime);
			System.DateTime anchorTwoTime = new System.DateTime((long) anchorTwo.GetX() * 10000L);
			double anchorTwoIndex = this.chart.GetIndexForTime(anchorTwoTime);
			// The transform works on bar indexes, so new Datums pair each index with the anchor's
			// price.
			Datum h = new Datum(anchorTwoIndex, anchorTwo.GetY(), null);
			Datum s = new Datum(anchorOneIndex, anchorOne.GetY(), null);
			Transform t = GetTransform();
			g.SetColor(color);
			// transform anchor points into device coordinate points
			startPoint = t.Point(s.GetX(), s.GetY());
			// translate to chart min - max relative y
			startPoint.y = this.chart.GetGlobals().GetMaxY() - startPoint.y;
			endPoint = t.Point(h.GetX(), h.GetY());
			// translate to chart min - max relative y
			endPoint.y = this.chart.GetGlobals().GetMaxY() - endPoint.y;
			// need to adjust the delegated anchor points here when we drag
			anchorPointOne = startPoint;
			// Storing the corners in the inherited anchor points lets Paint draw the drag preview
			// from the current pixels.
			anchorPointTwo = endPoint;
			// Both branches take the smaller x and y as the top left and absolute differences as
			// the size, so either anchor order gives the same box.
			if (doFill)
				g.FillRect(System.Math.Min(startPoint.x, endPoint.x), System.Math.Min(startPoint.y, endPoint.y), System.Math.Abs(endPoint.x - startPoint.x), System.Math.Abs(endPoint.y - startPoint.y));
			else
			{
				float[] dashArray = null;
				// Style 4 selects the shared dash pattern and style 3 the dot pattern; any other
				// value leaves a solid line.
				if (lineStyle == Trendline.DASH)
					dashArray = Trendline.dashArray;
				else if (lineStyle == Trendline.DOT)
					dashArray = Trendline.dotArray;
				net.awt.Stroke wideStroke = new net.awt.BasicStroke(lineWidth, net.awt.BasicStroke.CAP_BUTT, net.awt.BasicStroke.JOIN_MITER, 10f, dashArray, 0f);
				((net.awt.Graphics2D)g).SetStroke(wideStroke);
				g.DrawRect(System.Math.Min(startPoint.x, endPoint.x), System.Math.Min(startPoint.y, endPoint.y), System.Math.Abs(endPoint.x - startPoint.x), System.Math.Abs(endPoint.y - startPoint.y));
			}
		}
		
		public override System.String GetSaveString()
		{
			// Field order is tag, window, first date and price, second date and price, color, fill
			// flag, description, line width and line style, each followed by a semicolon.
			System.Text.StringBuilder sb = new System.Text.StringBuilder("RCD;");
			sb.Append(window.ToString() + ";");
			ILOG.J2CsMapping.Text.SimpleDateFormat dformat = new ILOG.J2CsMapping.Text.SimpleDateFormat("yyyy MMdd HH:mm");
			ILOG.J2CsMapping.Text.DummyFormat yformat = CommandProcessor.saveFormatter;
			System.String val = dformat.Format(new System.DateTime((long) anchorOne.GetX() * 10000L));
			sb.Append(val + ";" + yformat.Format(anchorOne.GetY()) + ";");
			val = dformat.Format(new System.DateTime((long) anchorTwo.GetX() * 10000L));
			sb.Append(val + ";" + yformat.Format(anchorTwo.GetY()) + ";");
			sb.Append(commandProcessor.GetColorSaveString(color) + ";");
			sb.Append(doFill?"1":"0");
			sb.Append(";");
			sb.Append(descriptionString + ";");
			sb.Append(lineWidth + ";");
			sb.Append(lineStyle + ";");
			return sb.ToString();
		}
		
		/// <summary>
		/// A hit must lie strictly inside the last drawn box and in the same window, so points on
		/// the border miss.
		/// </summary>
		public override bool Contains(net.awt.Point p)
		{
			if (startPoint == null || endPoint == null)
				return false;
			if (!InWindow(p))
				return false;
			if (p.x > System.Math.Min(startPoint.x, endPoint.x) && p.x < System.Math.Max(endPoint.x, startPoint.x))
				if (p.y > System.Math.Min(startPoint.y, endPoint.y) && p.y < System.Math.Max(endPoint.y, startPoint.y))
					return true;
			return false;
		}
		
		protected internal bool InWindow(net.awt.Point p)
		{
			// Compares this tool's window number with the one the inner chart reports under the
			// point.
			return window == panel.innerChart.GetWindow(p);
		}
		
		/// <summary>
		/// Returns 0 when the point lies in the box grown by 5 pixels on every side, and 100
		/// otherwise; with corners (10,20) and (50,60), x must be in 5..55 and y in 15..65.
		/// </summary>
		public override int VDistanceFromMouse(int x, int y)
		{
			if (x >= System.Math.Min(startPoint.x - 5, endPoint.x - 5) && x <= System.Math.Max(endPoint.x + 5, startPoint.x + 5))
				if (y >= System.Math.Min(startPoint.y - 5, endPoint.y - 5) && y <= System.Math.Max(endPoint.y + 5, startPoint.y + 5))
					return 0;
			return 100;
		}
		
		public override System.String GetDescription()
		{
			// The labels are looked up once and kept in startString and endString for later calls.
			if (startString == null)
			{
				startString = Strings.GetString("Rectangle.start");
				endString = Strings.GetString("Rectangle.end");
			}
			System.Text.StringBuilder sb = new System.Text.StringBuilder(descriptionString);
			System.DateTime timeOne = new System.DateTime((long) anchorOne.GetX() * 10000L);
			System.DateTime timeTwo = new System.DateTime((long) anchorTwo.GetX() * 10000L);
			// The result is the description, then the start and end dates, separated by pipes.
			sb.Append("|" + startString + dateFormat.Format(timeOne));
			sb.Append("|" + endString + dateFormat.Format(timeTwo));
			return sb.ToString();
		}
		
		/// <summary>
		/// Marks all four corners; the two off-diagonal ones come from swapping the y values of the
		/// stored corners.
		/// </summary>
		public override void  Highlight(net.awt.Graphics g)
		{
			g = GetClippedWindow(g);
			ChartPanel.DrawMarker(g, startPoint);
			ChartPanel.DrawMarker(g, endPoint);
			// draw other two corners...
			ChartPanel.DrawMarker(g, new net.awt.Point(startPoint.x, endPoint.y));
			ChartPanel.DrawMarker(g, new net.awt.Point(endPoint.x, startPoint.y));
		}
		
		public override void  Paint(net.awt.Graphics g)
		{
			// Drawing in the panel's XOR color means painting the same outline again erases it.
			g.SetColor(panel.xorColor);
			if (!isMoving)
			{
				// during mouse up, mouse down, set the corners accordingly
				if (mouseMovePoint == null || firstMousePress == null)
					return;
				net.awt.Point x, y;
				// Taking the min and max on each axis gives the top-left and bottom-right corners,
				// so a drag in any direction yields a positive width and height.
				x = new net.awt.Point(System.Math.Min(firstMousePress.x, mouseMovePoint.x), System.Math.Min(firstMousePress.y, mouseMovePoint.y));
				y = new net.awt.Point(System.Math.Max(firstMousePress.x, mouseMovePoint.x), System.Math.Max(firstMousePress.y, mouseMovePoint.y));
				// we only do this if we are actually drawing the image..
				g.DrawRect(x.x, x.y, y.x - x.x, y.y - x.y);
			}
			else
			{
				net.awt.Point ul, lr;
				ul = new net.awt.Point(anchorPointOne.x, anchorPointOne.y);
				lr = new net.awt.Point(anchorPointTwo.x, anchorPointTwo.y);
				// Only the anchor being dragged is offset by the move delta, while the other stays
				// fixed.
				if (editingAnchorOne)
					ul = new net.awt.Point(anchorPointOne.x + moveDeltaX, anchorPointOne.y + moveDeltaY);
				if (editingAnchorTwo)
					lr = new net.awt.Point(anchorPointTwo.x + moveDeltaX, anchorPointTwo.y + moveDeltaY);
				ChartPanel.DrawMarker(g, ul);
				ChartPanel.DrawMarker(g, lr);
				// set up moving boxes
				editAnchorOneBox = new net.awt.Rectangle(ul.x - 9, ul.y - 9, 18, 18);
				editAnchorTwoBox = new net.awt.Rectangle(lr.x - 9, lr.y - 9, 18, 18);
				g.DrawRect(System.Math.Min(ul.x, lr.x), System.Math.Min(ul.y, lr.y), System.Math.Abs(lr.x - ul.x), System.Math.Abs(lr.y - ul.y));
			}
		}

		protected internal override void AddToChart(net.awt.Point p)
		{
			// Without both a press point and a release point, the tool is not placed on the chart.
			if (p == null || firstMousePress == null)
				return ;
			anchorOne = panel.DatumForPoint(firstMousePress, window);
			anchorTwo = panel.DatumForPoint(p, window);
			double higherPrice;
			// Swaps prices so anchorOne holds the higher one; a press at 10 and a release at 12
			// are swapped, while 12 then 10 are left as they are.
			if (anchorTwo.GetY() > anchorOne.GetY())
			{
				higherPrice = anchorTwo.GetY();
				anchorTwo.SetY(anchorOne.GetY());
				anchorOne.SetY(higherPrice);
			}
			System.DateTime laterTime;
			// Compares the timestamps in milliseconds and swaps them so anchorOne is the earlier.
			if (anchorOne.GetTimestamp().Value.Ticks / 10000 > anchorTwo.GetTimestamp().Value.Ticks / 10000)
			{
				laterTime = anchorOne.GetTimestamp().Value;
				anchorOne.SetX(anchorTwo.GetTimestamp().Value.Ticks / 10000);
				anchorTwo.SetX(laterTime.Ticks / 10000);
			}
			// Registers the tool as a background object in the window chosen at press time.
			this.chart.AddBackgroundDrawObject(this, window);
		}
		
		//	 configuration interface methods
		public override ToolConfiguration GetConfiguration()
		{
			// Each item is keyed by a localized label, and UpdateConfiguration reads the values
			// back with the same labels, so both must change together.
			ToolConfiguration retval = new ToolConfiguration();
			retval.commandProcessor = dataHandler.panel.commandProcessor;
			retval.AddItem(Strings.GetString("Rectangle.description"), descriptionString);
			retval.AddItem(Strings.GetString("Rectangle.anchorOne"), anchorOne);
			retval.AddItem(Strings.GetString("Rectangle.anchorTwo"), anchorTwo);
			retval.AddItem(Strings.GetString("Rectangle.color"), color);
			retval.AddItem(Strings.GetString("Rectangle.fill"), doFill);
			retval.AddItem(Strings.GetString("Rectangle.lineStyle"), lineStyle);
			// The width is wrapped in LineWidth here and unwrapped with IntValue on update.
			retval.AddItem(Strings.GetString("Rectangle.lineWidth"), new LineWidth(lineWidth));
			return retval;
		}
		
		public override void  UpdateConfiguration(ToolConfiguration tc)
		{
			descriptionString = (System.String) tc.GetValue(Strings.GetString("Rectangle.description"));
			anchorOne = (Datum) tc.GetValue(Strings.GetString("Rectangle.anchorOne"));
			anchorTwo = (Datum) tc.GetValue(Strings.GetString("Rectangle.anchorTwo"));
			color = (net.awt.Color) tc.GetValue(Strings.GetString("Rectangle.color"));
			System.Object obj = tc.GetValue(Strings.GetString("Rectangle.fill"));
			// The fill entry comes back as a boxed Boolean and is unboxed here.
			doFill = (System.Boolean)obj;
			lineStyle = (System.Int32) tc.GetValue(Strings.GetString("Rectangle.lineStyle"));
			lineWidth = ((LineWidth) tc.GetValue(Strings.GetString("Rectangle.lineWidth"))).IntValue();
			// need to redraw since we may be moved off the page with this...
			if (panel != null)
				panel.RedrawChart();
		}
	}
}
