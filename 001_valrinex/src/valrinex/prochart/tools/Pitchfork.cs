/*
 * Draws a pitchfork from three anchors: a line joining the second and third points, a median from
 * the first point through their midpoint, and two lines parallel to the median from the second and
 * third points, all ending at the chart's right edge. ProcessMousePress collects the three
 * presses, and Paint shows XOR rubber-band feedback. A normal Draw maps anchor timestamps to
 * pixels, caches the handles and grab boxes for moving, and records each segment as pixel arrays
 * for VDistanceFromMouse. StartMove, Move and FinishMove shift the handles by pixel deltas and
 * turn them back into anchors.
 */
using System;
using System.Collections;
using valrinex.prochart;
using valrinex.prochart.chart;
using System.Collections.Generic;
using net.awt;
namespace valrinex.prochart.tools
{
	
	/// <summary> 
	/// Pitchfork Tool
	/// </summary>
	/// <seealso cref="Trendline">
	/// </seealso>
	/// <seealso cref="GraphicsTool">
	/// </seealso>
	/// <seealso cref="valrinex.prochart.chart.Datum">
	/// </seealso>
	public class Pitchfork:Trendline
	{
		internal net.awt.Point startPoint;
		internal net.awt.Point endPoint;
		/// <summary>
		/// Device pixels of the three creation presses; whether pitchfork1 and pitchfork2 are null
		/// tells the press handler which press comes next.
		/// </summary>
		internal net.awt.Point pitchfork1, pitchfork2, pitchfork3;
		internal Datum anchorThree = null;
		/// <summary>
		/// Holds alternating entries, an int array of x pixels followed by the matching array of y
		/// pixels, one pair per drawn segment.
		/// </summary>
		private System.Collections.ArrayList displayListVector = null;
		/// <summary>
		/// Device pixel of the third anchor, cached by DrawPitchfork along with its 18-pixel grab
		/// box for dragging.
		/// </summary>
		internal net.awt.Point anchorPointThree = null;
		internal net.awt.Rectangle editAnchorThreeBox = null;
		/// <summary>
		/// StartMove sets this when the third handle is grabbed or when the whole fork is dragged.
		/// </summary>
		internal bool editingAnchorThree = false;
		
		/// <summary> Default constructor for the pitchfork</summary>
		public Pitchfork()
		{
			InitBlock();
		}
		private void  InitBlock()
		{
			descriptionString = Strings.GetString("Pitchfork.defaultDescription");
		}
		
		/// <summary> Constructor for the pitchfork, anchors, style, color, panel, and window</summary>
		public Pitchfork(Datum anchorOne, Datum anchorTwo, Datum anchorThree, int style, net.awt.Color c, ChartPanel panel, int window):base(anchorOne, anchorTwo, style, c, panel, window)
		{
			this.anchorThree = anchorThree;
			// Sets the line style again after the base constructor, using the same style.
			lineStyle = style;
			InitBlock();
		}
		
		/// <summary> Overrides <B>Trendline.draw</B></summary>
		public override void  Draw(net.awt.Graphics g)
		{
			Draw(g, false);
		}
		
		private void  Draw(net.awt.Graphics g, bool highlightMode)
		{
			g = GetClippedWindow(g);
			// Any exception while converting or drawing is caught here, and the fork is then left
			// undrawn.
			try
			{
				// X values are milliseconds, and multiplying by 10000 gives DateTime ticks for the
				// index lookup.
				System.DateTime anchorOneTime = new System.DateTime((long) anchorOne.GetX() * 10000L);
				double anchorOneIndex = this.chart.GetIndexForTime(anchorOneTime);
				System.DateTime anchorTwoTime = new System.DateTime((long) anchorTwo.GetX() * 10000L);
				double anchorTwoIndex = this.chart.GetIndexForTime(anchorTwoTime);
				System.DateTime anchorThreeTime = new System.DateTime((long) anchorThree.GetX() * 10000L);
				double anchorThreeIndex = this.chart.GetIndexForTime(anchorThreeTime);
				// Each anchor is re-expressed as a bar index and a price before the transform.
				Datum h = new Datum(anchorThreeIndex, anchorThree.GetY(), null);
				Datum s = new Datum(anchorTwoIndex, anchorTwo.GetY(), null);
				Datum a = new Datum(anchorOneIndex, anchorOne.GetY(), null);
				Transform t = GetTransform();
				g.SetColor(color);
				// Passing createMode as false makes DrawPitchfork flip y and refresh the cached
				// handles, and highlightMode chooses markers instead of lines.
				DrawPitchfork(g, t.Point(a.GetX(), a.GetY()), t.Point(s.GetX(), s.GetY()), t.Point(h.GetX(), h.GetY()), false, highlightMode);
			}
			catch (System.Exception)
			{
			}
		}
		
		/// <summary>
		/// Samples the segment at each pixel column, assuming p2 is to the right of p1. For p1
		/// (100,50) and p2 (104,58), the width is 4 and the slope 2, giving x 100..103 and y
		/// 50,52,54,58, with the last y replaced by p2.y. A zero-width segment adds nothing, and
		/// the inherited displayList keeps the last y array.
		/// </summary>
		private void  AddToDisplayList(net.awt.Point p1, net.awt.Point p2)
		{
			int width = System.Math.Abs(p2.x - p1.x);
			double slope = (((System.Double) (p2.y - p1.y)) / width);
			displayList = new int[width];
			int[] xDisplayList = new int[width];
			for (int x = 0; x < displayList.Length; x++)
			{
				displayList[x] = p1.y + ((System.Int32) (slope * x));
				xDisplayList[x] = p1.x + x;
			}
			if (width == 0)
				return ;
			displayList[width - 1] = p2.y;
			if (displayListVector == null)
				displayListVector = new System.Collections.ArrayList();
			displayListVector.Add(xDisplayList);
			displayListVector.Add(displayList);
		}
		
		/// <summary>
		/// Called before each normal draw so that segments from an earlier draw are not searched
		/// again.
		/// </summary>
		private void  ClearDisplayList()
		{
			displayList = null;
			displayListVector = null;
		}
		
		public override System.String GetSaveString()
		{
			// Fields are tag, window, three date and price pairs, line style and color index, each
			// followed by a semicolon.
			System.Text.StringBuilder sb = new System.Text.StringBuilder("PFD;");
			sb.Append(window.ToString() + ";");
			ILOG.J2CsMapping.Text.SimpleDateFormat dformat = new ILOG.J2CsMapping.Text.SimpleDateFormat("yyyy MMdd HH:mm");
			ILOG.J2CsMapping.Text.DummyFormat yformat = CommandProcessor.saveFormatter;
			System.String val = dformat.Format(new System.DateTime((long) anchorOne.GetX() * 10000L));
			sb.Append(val + ";" + yformat.Format(anchorOne.GetY()) + ";");
			val = dformat.Format(new System.DateTime((long) anchorTwo.GetX() * 10000L));
			sb.Append(val + ";" + yformat.Format(anchorTwo.GetY()) + ";");
			val = dformat.Format(new System.DateTime((long) anchorThree.GetX() * 10000L));
			sb.Append(val + ";" + yformat.Format(anchorThree.GetY()) + ";");
			sb.Append(lineStyle.ToString() + ";");
			sb.Append(commandProcessor.GetIndexForColor(color).ToString() + ";");
			// Description and width are appended only when either differs from its default, and no
			// semicolon follows the width.
			if (descriptionString != Strings.GetString("Pitchfork.defaultDescription") || lineWidth != 1)
			{
				sb.Append(descriptionString + ";");
				sb.Append(lineWidth);
			}
			return sb.ToString();
		}
		
		public override System.String GetDescription()
		{
			System.Text.StringBuilder sb = new System.Text.StringBuilder(descriptionString);
			return sb.ToString();
		}
		
		public override void  Highlight(net.awt.Graphics g)
		{
			g = GetClippedWindow(g);
			Draw(g, true);
		}
		
		/// <summary>
		/// A hit must be in this tool's window and within 10 pixels vertically of a recorded
		/// segment.
		/// </summary>
		public override bool Contains(net.awt.Point p)
		{
			if (InWindow(p) && VDistanceFromMouse(p.x, p.y) < 10)
				return true;
			else return false;
		}
		private bool InWindow(net.awt.Point p)
		{
			return window == panel.innerChart.GetWindow(p);
		}
		 
		
		/// <summary>
		/// Returns the smallest vertical pixel gap between the mouse and any recorded segment whose
		/// x range covers it, or int.MaxValue outside the span from the handle to the right edge.
		/// For a segment at x 100..103 with y 50,52,54,58, a mouse at (102,60) finds pos 2 and a
		/// gap of 6. On an exception, the stack trace goes to standard error and -1 is returned.
		/// </summary>
		public override int VDistanceFromMouse(int mouseX, int mouseY)
		{
			try
			{
				if (mouseX < leftSide || mouseX > rightSide)
					return  int.MaxValue;
				if (displayListVector == null)
					return  int.MaxValue;
				double closest =  int.MaxValue;
				System.Collections.IEnumerator lists = displayListVector.GetEnumerator();
				while (lists.MoveNext())
				{
					int[] temp = (int[]) lists.Current;
					// Each x array is followed by its y array, so the enumerator advances twice
					// per segment.
					lists.MoveNext();
					displayList = (int[]) lists.Current;
					int start = temp[0];
					int end = temp[temp.Length - 1];
					if (mouseX >= start && mouseX <= end)
					{
						// find the proper display list position...
						int pos = 0;
						// Finds the first column at or right of the mouse; the range check above
						// keeps pos inside the array.
						while (mouseX > temp[pos])
							pos++;
						closest = System.Math.Min(closest, System.Math.Abs(mouseY - displayList[pos]));
					}
				}
				return (System.Int32) closest;
			}
			catch (System.Exception e)
			{
				System.Console.Error.WriteLine(e.StackTrace);
				return - 1;
			}
		}
		
		/// <summary>
		/// Returns 2 before the first press and 0 otherwise. After the second press, the cursor,
		/// limited and then snapped by the panel, becomes the rubber-band third point.
		/// </summary>
		public override int ProcessMouseMove(net.awt.events.MouseEvent e)
		{
			if (pitchfork1 == null)
				return MouseActionProcessor_Constants.ACTION_IGNORED;
			if (pitchfork2 != null)
			{
				net.awt.Point t = e.GetPoint();
				// want to limit the point
				t = this.LimitPoint(t);
				mouseMovePoint = panel.GetAssistedPoint(t);
			}
			return MouseActionProcessor_Constants.ACTION_CONSUMED;
		}
		
		/// <summary>
		/// The first press fixes the handle point and window and registers the tool for painting,
		/// the second stores the second point through MidPitchfork, and the third builds the
		/// anchors, unregisters and returns 1. Returns 2 when the panel gives no first point.
		/// </summary>
		public override int ProcessMousePress(net.awt.events.MouseEvent e)
		{
			if (pitchfork1 == null)
			{
				firstMousePress = panel.GetAssistedPoint(e.GetPoint());
				if (firstMousePress == null)
					return MouseActionProcessor_Constants.ACTION_IGNORED;
				panel.SetPaintable(this);
				window = this.chart.GetWindow(firstMousePress);
				pitchfork1 = firstMousePress;
				return MouseActionProcessor_Constants.ACTION_CONSUMED;
			}
			else if (pitchfork2 == null)
			{
				net.awt.Point t = e.GetPoint();
				t = this.LimitPoint(t); // want to limit the point  
				MidPitchfork(panel.GetAssistedPoint(t));
				return MouseActionProcessor_Constants.ACTION_CONSUMED;
			}
			else
			{
				net.awt.Point t = e.GetPoint();
				t = this.LimitPoint(t); // want to limit the point
				AddPitchforkToChart(panel.GetAssistedPoint(t));
				panel.SetPaintable(null);
				return MouseActionProcessor_Constants.ACTION_COMPLETE;
			}
		}
		
		/// <summary>
		/// Clamps the third point into the chart's horizontal edges and the window's top and
		/// bottom, then converts all three presses to anchors; a window of -1 or a point without a
		/// datum leaves the tool unplaced.
		/// </summary>
		private void  AddPitchforkToChart(net.awt.Point p)
		{
			// adding boundaries for the pitchfork.
			if (p.x > this.chart.GetRightEdge())
			{
				p.x = this.chart.GetRightEdge();
			}
			else if (p.x < this.chart.GetLeftEdge())
			{
				p.x = this.chart.GetLeftEdge();
			}
			int topEdge = this.chart.GetWindowTopEdge(window);
			int bottomEdge = this.chart.GetWindowBottomEdge(window);
			if (window == - 1)
				return ;
			if (p.y < topEdge)
			{
				p.y = topEdge;
			}
			else if (p.y > bottomEdge)
			{
				p.y = bottomEdge;
			}
			pitchfork3 = p;
			if (pitchfork1 == null || pitchfork2 == null || pitchfork3 == null)
				return ;
			Datum a1 = panel.DatumForPoint(pitchfork1,window);
			Datum a2 = panel.DatumForPoint(pitchfork2,window);
			Datum a3 = panel.DatumForPoint(pitchfork3,window);
			
			if (a1 == null || a2 == null || a3 == null)
			{
				return  ;
			}
			// set the line style and color..
			lineStyle = LINE;
			color = commandProcessor.GetNextTrendColor();
			// check the boundaries for the baselines
			dataHandler.AdjustAnchor(a1);
			dataHandler.AdjustAnchor(a2);
			dataHandler.AdjustAnchor(a3);
			// Orders the first two anchors by X so that anchorOne is the earlier; the third anchor
			// keeps its place.
			if (a1.GetX() > a2.GetX())
			{
				anchorOne = a2;
				anchorTwo = a1;
			}
			else
			{
				anchorOne = a1;
				anchorTwo = a2;
			}
			anchorThree = a3;
			// Hands the finished tool to the inherited chart registration.
			AddToChartDisplayList();
		}
		/// <summary>
		/// Marks the first press with a 6-pixel square in XOR color and re-reads the window from
		/// that point.
		/// </summary>
		private void  StartPitchfork(net.awt.Graphics g, net.awt.Point p)
		{
			window = this.chart.GetWindow(p);
			g.SetColor(panel.xorColor);
			g.FillRect(p.x - 3, p.y - 3, 6, 6);
		}
		
		/// <summary>
		/// Clamps p in place the same way as AddPitchforkToChart and stores it as the second point.
		/// </summary>
		private void  MidPitchfork(net.awt.Point p)
		{
			if (p == null)
				return ;
			// adding boundaries for the pitchfork.
			if (p.x > this.chart.GetRightEdge())
			{
				p.x = this.chart.GetRightEdge();
			}
			else if (p.x < this.chart.GetLeftEdge())
			{
				p.x = this.chart.GetLeftEdge();
			}
			int topEdge = this.chart.GetWindowTopEdge(window);
			int bottomEdge = this.chart.GetWindowBottomEdge(window);
			if (window == - 1)
				return ;
			if (p.y < topEdge)
			{
				p.y = topEdge;
			}
			else if (p.y > bottomEdge)
			{
				p.y = bottomEdge;
			}
			pitchfork2 = p;
		}
		
		public override void  Paint(net.awt.Graphics g)
		{
			// Painting is clipped to this tool's window.
			g = this.chart.GetClippedWindow(g, window);
			if (isMoving)
			{
				net.awt.Point p1, p2, p3;
				// Copies the cached handle pixels so that dragging leaves them unchanged until
				// FinishMove; only the edited handles get the delta.
				p1 = new net.awt.Point(anchorPointOne.x, anchorPointOne.y);
				p2 = new net.awt.Point(anchorPointTwo.x, anchorPointTwo.y);
				p3 = new net.awt.Point(anchorPointThree.x, anchorPointThree.y);
				if (editingAnchorOne)
				{
					p1.Translate(moveDeltaX, moveDeltaY);
				}
				if (editingAnchorTwo)
				{
					p2.Translate(moveDeltaX, moveDeltaY);
				}
				if (editingAnchorThree)
				{
					p3.Translate(moveDeltaX, moveDeltaY);
				}
				g.SetColor(panel.xorColor);
				// Passing createMode as true treats the pixels as device coordinates and leaves
				// the cached handles and the display list untouched.
				DrawPitchfork(g, p1, p2, p3, true, false);
				ChartPanel.DrawMarker(g, p1);
				ChartPanel.DrawMarker(g, p2);
				ChartPanel.DrawMarker(g, p3);
			}
			else
			{
				// Before the second press only the start marker shows; after it, the fork follows
				// the cursor.
				if (pitchfork2 == null)
					StartPitchfork(g, pitchfork1);
				else
					DoPitchforkHairline(g, mouseMovePoint);
			}
		}
		
		/// <summary>
		/// Clamps the cursor in place the same way as the second point, then redraws the
		/// rubber-band fork.
		/// </summary>
		private void  DoPitchforkHairline(net.awt.Graphics g, net.awt.Point p)
		{
			if (this.chart == null || p == null)
				return ;
			// adding boundaries for the pitchfork.
			if (p.x > this.chart.GetRightEdge())
			{
				p.x = this.chart.GetRightEdge();
			}
			else if (p.x < this.chart.GetLeftEdge())
			{
				p.x = this.chart.GetLeftEdge();
			}
			int topEdge = this.chart.GetWindowTopEdge(window);
			int bottomEdge = this.chart.GetWindowBottomEdge(window);
			if (window == - 1)
				return ;
			if (p.y < topEdge)
			{
				p.y = topEdge;
			}
			else if (p.y > bottomEdge)
			{
				p.y = bottomEdge;
			}
			
			// cover the old one up
			g.SetColor(panel.xorColor);
			// Drawing the previous fork again in XOR color erases it, so pitchfork3 must still
			// hold the old third point at this step.
			if (pitchfork3 != null)
			{
				DrawPitchfork(g, pitchfork1, pitchfork2, pitchfork3, true, false);
			}
			pitchfork3 = p;
			// draw out the new one
			DrawPitchfork(g, pitchfork1, pitchfork2, pitchfork3, true, false);
		}
		
		/// <summary>
		/// Draws the fork from pixel points, which are changed in place. In createMode the points
		/// are already device coordinates. Otherwise their y runs upward and is flipped against
		/// maxY, and the flipped handles and their 18-pixel grab boxes are cached for moving.
		/// </summary>
		private void  DrawPitchfork(net.awt.Graphics g, net.awt.Point p1, net.awt.Point p2, net.awt.Point p3, bool createMode, bool highlightMode)
		{
			int maxY = 0;
			if (!createMode)
			{
				maxY = this.chart.GetGlobals().GetMaxY();
				anchorPointOne = new net.awt.Point(p1.x, maxY - p1.y);
				anchorPointTwo = new net.awt.Point(p2.x, maxY - p2.y);
				anchorPointThree = new net.awt.Point(p3.x, maxY - p3.y);
				editAnchorOneBox = new net.awt.Rectangle(p1.x - 9, maxY - p1.y - 9, 18, 18);
				editAnchorTwoBox = new net.awt.Rectangle(p2.x - 9, maxY - p2.y - 9, 18, 18);
				editAnchorThreeBox = new net.awt.Rectangle(p3.x - 9, maxY - p3.y - 9, 18, 18);
			}
			// Only a normal draw rebuilds the display list and sets the stroke, at lineWidth minus
			// half a pixel, dashed for style 4 and dotted for style 3.
			if (!createMode && !highlightMode)
			{
				ClearDisplayList();
				float[] dashArray = null;
				if (lineStyle == Trendline.DASH)
					dashArray = Trendline.dashArray;
				else if (lineStyle == Trendline.DOT)
					dashArray = Trendline.dotArray;
				net.awt.Stroke wideStroke = new net.awt.BasicStroke((lineWidth - 0.5f), net.awt.BasicStroke.CAP_BUTT, net.awt.BasicStroke.JOIN_MITER, 10f, dashArray, 0f);
				((net.awt.Graphics2D)g).SetStroke(wideStroke);
			}
			
			// mass calculations so we only have to do them once
			if (!createMode || highlightMode)
			{
				// The flip happens after the caches above, which computed maxY minus y on their
				// own; with a maxY of 400, a y of 100 becomes 300.
				maxY = this.chart.GetGlobals().GetMaxY();
				p1.y = (maxY - p1.y);
				p2.y = (maxY - p2.y);
				p3.y = (maxY - p3.y);
			}
			// common part of pitchfork is mid to edge...
			g.DrawLine(p2.x, p2.y, p3.x, p3.y);
			// Midpoint of the second and third points using integer halves, so (150,100) and
			// (150,180) give (150,140).
			net.awt.Point mid = new net.awt.Point((p2.x + (p3.x - p2.x) / 2), (p2.y + (p3.y - p2.y) / 2));
			// highlightMode or create or move: no display list
			if (highlightMode)
			{
				ChartPanel.DrawMarker(g, p1);
			}
			else g.DrawLine(p1.x, p1.y, mid.x, mid.y);
			
			// highlightMode or create or move: no display list
			bool isDisplayList = false;
			// Only a normal draw records segments for hit-testing.
			if (!createMode && !highlightMode)
			{
				AddToDisplayList(p1, mid);
				isDisplayList = true;
			}
			
			// slope calcs for the other points
			double slope = (((System.Double) (mid.y - p1.y)) / (mid.x - p1.x));
			// The median's slope is reused for all three rays, each ending at the chart's right
			// edge held in yprime. With p1 (100,200), mid (150,140) and a right edge of 250, the
			// slope is -1.2 and the median ends at (250, 140 - 120) = (250, 20).
			int yprime = this.chart.GetRightEdge();
			
			int midX = yprime - mid.x;
			net.awt.Point pMid = new net.awt.Point(yprime, mid.y + ((System.Int32) (slope * midX)));
			if (highlightMode)
			{
				ChartPanel.DrawMarker(g, pMid);
				ChartPanel.DrawMarker(g, mid);
			}
			else g.DrawLine(mid.x, mid.y, pMid.x, pMid.y);
			if (isDisplayList)
			{
				AddToDisplayList(mid, pMid);
			}
			
			// The tine from the second point runs parallel to the median, so p2 (150,100) ends at
			// (250, 100 - 120) = (250, -20).
			midX = yprime - p2.x;
			pMid = new net.awt.Point(yprime, p2.y + ((System.Int32) (slope * midX)));
			if (highlightMode)
			{
				ChartPanel.DrawMarker(g, p2);
				ChartPanel.DrawMarker(g, pMid);
			}
			else g.DrawLine(p2.x, p2.y, pMid.x, pMid.y);
			if (isDisplayList)
			{
				AddToDisplayList(p2, pMid);
			}
			
			// The third tine is built the same way, so p3 (150,180) ends at (250, 60).
			midX = yprime - p3.x;
			pMid = new net.awt.Point(yprime, p3.y + ((System.Int32) (slope * midX)));
			if (highlightMode)
			{
				ChartPanel.DrawMarker(g, p3);
				ChartPanel.DrawMarker(g, pMid);
			}
			else g.DrawLine(p3.x, p3.y, pMid.x, pMid.y);
			if (isDisplayList)
			{
				AddToDisplayList(p3, pMid);
			}
			
			// Sets the horizontal span that VDistanceFromMouse accepts, from the handle x to the
			// right edge.
			rightSide = pMid.x;
			leftSide = p1.x;
		}

		
		//	 configuration interface methods
		public override ToolConfiguration GetConfiguration()
		{
			// Items are keyed by localized labels, and UpdateConfiguration must read them back
			// with the same labels.
			ToolConfiguration retval = new ToolConfiguration();
			retval.commandProcessor = dataHandler.panel.commandProcessor;
			retval.AddItem(Strings.GetString("Pitchfork.description"), descriptionString);
			retval.AddItem(Strings.GetString("Pitchfork.anchorOne"), anchorOne);
			retval.AddItem(Strings.GetString("Pitchfork.anchorTwo"), anchorTwo);
			retval.AddItem(Strings.GetString("Pitchfork.anchorThree"), anchorThree);
			retval.AddItem(Strings.GetString("Pitchfork.color"), color);
			retval.AddItem(Strings.GetString("Pitchfork.lineStyle"), lineStyle);
			retval.AddItem(Strings.GetString("Pitchfork.lineWidth"), new LineWidth(lineWidth));
			return retval;
		}
		
		public override void  UpdateConfiguration(ToolConfiguration tc)
		{
			descriptionString = (System.String) tc.GetValue(Strings.GetString("Pitchfork.description"));
			anchorOne = (Datum) tc.GetValue(Strings.GetString("Pitchfork.anchorOne"));
			anchorTwo = (Datum) tc.GetValue(Strings.GetString("Pitchfork.anchorTwo"));
			anchorThree = (Datum) tc.GetValue(Strings.GetString("Pitchfork.anchorThree"));
			color = (net.awt.Color) tc.GetValue(Strings.GetString("Pitchfork.color"));
			lineStyle = (System.Int32) tc.GetValue(Strings.GetString("Pitchfork.lineStyle"));
			lineWidth = ((LineWidth) tc.GetValue(Strings.GetString("Pitchfork.lineWidth"))).IntValue();
			// need to redraw since we may be moved off the page with this...
			if (panel != null)
				panel.RedrawChart();
		}
		
		// methods related to moving the pitchfork
		public override bool StartMove(net.awt.Point start)
		{
			// Grab boxes are tested in the order one, two, three. A press elsewhere moves the
			// whole fork if it hits a line, and otherwise cancels moving and clears the boxes.
			bool isReallyMoving = false;
			editingAnchorThree = editingAnchorTwo = editingAnchorOne = false;
			if (editAnchorOneBox.Contains(start))
			{
				isReallyMoving = true;
				editingAnchorOne = true;
			}
			else if (editAnchorTwoBox.Contains(start))
			{
				isReallyMoving = true;
				editingAnchorTwo = true;
			}
			else if (editAnchorThreeBox.Contains(start))
			{
				editingAnchorThree = true;
			}
			// the line itself...
			else
			{
				isReallyMoving = Contains(start);
				if (!isReallyMoving)
				{
					isMoving = false;
					editAnchorOneBox = editAnchorTwoBox = editAnchorThreeBox = null;
					return false;
				}
				// Setting all three flags makes Paint and FinishMove shift every handle by the
				// same delta.
				editingAnchorOne = editingAnchorTwo = editingAnchorThree = true;
			}
			if (panel == null)
			{
				// When no panel is set, it falls back to the one reached through the chart's time
				// axis.
				panel = this.chart.timeAxis.dataHandler.panel;
			}
			isMoving = true;
			// the syntax here is to try and get the panel in the spot it needs to be in
			// if the stupid tool-tips get in the way.
			if (panel == null)
			{
				panel = this.chart.timeAxis.dataHandler.panel;
			}
			if (panel != null)
			{
				// Registering as the panel's paintable makes Paint draw the drag preview.
				panel.SetPaintable(this);
				panel.Repaint();
			}
			return true;
		}
		
		/// <summary>
		/// Commits the pixel deltas to the edited handles and grab boxes, converts all three
		/// handles back to anchors, then clears the edit state.
		/// </summary>
		public override void  FinishMove(net.awt.Point from, net.awt.Point to)
		{
			if (editingAnchorOne)
			{
				anchorPointOne.Translate(moveDeltaX, moveDeltaY);
				editAnchorOneBox.Translate(moveDeltaX, moveDeltaY);
			}
			if (editingAnchorTwo)
			{
				anchorPointTwo.Translate(moveDeltaX, moveDeltaY);
				editAnchorTwoBox.Translate(moveDeltaX, moveDeltaY);
			}
			if (editingAnchorThree)
			{
				anchorPointThree.Translate(moveDeltaX, moveDeltaY);
				editAnchorThreeBox.Translate(moveDeltaX, moveDeltaY);
			}
			// recalc datums
			int oldSnapStyle = panel.GetSnapStyle();
			// Snap style 2 applies only to this conversion, and the panel's previous style is
			// restored afterwards.
			panel.SetSnapStyle(2);
			anchorOne = panel.DatumForPoint(anchorPointOne, window);
			anchorTwo = panel.DatumForPoint(anchorPointTwo, window);
			anchorThree = panel.DatumForPoint(anchorPointThree, window);
			panel.SetSnapStyle(oldSnapStyle);
			// no longer in an editing state
			editingAnchorOne = editingAnchorTwo = editingAnchorThree = false;
			// Zeroing the deltas keeps a later Paint from offsetting the handles a second time.
			moveDeltaX = moveDeltaY = 0;
			// need to update TimeChart to reflect change.
			if (panel.GetGUIConnector() != null)
				panel.GetGUIConnector().MoveDrawItem(this);
		}
		
		/// <summary>
		/// Each call replaces the stored delta with the offset from the press point. A horizontal
		/// offset that would put any edited handle on or past the window's left or right edge is
		/// ignored; with a right edge of 500, a handle at 480 and an offset of 25 reach 505, so
		/// moveDeltaX stays as it was.
		/// </summary>
		public override void  Move(net.awt.Point from, net.awt.Point to)
		{
			// we actually do this here as the other view will be using old datums
			int x = to.x - from.x;
			moveDeltaY = to.y - from.y;
			int rightEdge = this.chart.GetWindow(window).GetRightEdge();
			int leftEdge = this.chart.GetWindow(window).GetLeftEdge();
			if (editingAnchorTwo && (anchorPointTwo.x + x >= rightEdge || anchorPointTwo.x + x <= leftEdge))
				return ;
			if (editingAnchorOne && (anchorPointOne.x + x >= rightEdge || anchorPointOne.x + x <= leftEdge))
				return ;
			if (editingAnchorThree && (anchorPointThree.x + x >= rightEdge || anchorPointThree.x + x <= leftEdge))
				return ;
			moveDeltaX = x;
			// Repainting shows the preview at the new offset.
			panel.SetPaintable(this);
			panel.Repaint();
		}
	}
}
