/*
 * Draws a buy marker as a green up arrow or a sell marker as a red down arrow, with the tip on a
 * time and price anchor in one chart window. A single mouse press places it: the point is snapped,
 * turned into a Datum, and the marker is registered as a foreground draw object. Each Draw maps
 * the anchor to pixels and records the arrow's bounding box. Hit testing and Highlight read that
 * box, so they follow the last drawn position.
 */
using System;
using System.Text;
using ILOG.J2CsMapping.Text;
using net.awt;
using net.awt.events;
using valrinex.prochart.chart;
namespace valrinex.prochart.tools
{
	/* Displays a buy marker (green up arrow) or a sell marker (red down arrow)
	* anchored to a point on the chart.
	*/
	
	public class UpDownMarker : Pickable, MouseActionProcessor, Saveable, Configurable, Paintable, Moveable
	{
		/// <summary>
		/// upOrDown only ever holds UP or DOWN. GetSaveString writes upOrDown - 1, so a buy marker
		/// saves as 0 and a sell marker as 1.
		/// </summary>
		internal const int UP = 1;
		internal const int DOWN = 2;
		public int upOrDown = DOWN;
		
		protected internal ChartPanel panel;
		protected internal FinanceChart chart;
		protected internal DataHandler dataHandler;
		
		/// <summary>
		/// Anchor X is read as milliseconds, and multiplying by 10000 gives DateTime ticks. Y is
		/// the price.
		/// </summary>
		internal Datum anchor;
		internal int window = 1;
		
		/// <summary> spatial limits</summary>
		internal int rightSide = - 1;
		/// <summary>
		/// These are written only when an arrow is drawn, so before the first draw all are -1 and
		/// only (-1, -1) hits. topSide holds the larger screen y.
		/// </summary>
		internal int leftSide = - 1;
		internal int topSide = - 1;
		internal int bottomSide = - 1;
		internal bool isMoving = false;
		
		public UpDownMarker()
		{
		}
		
		public UpDownMarker(bool isBuyMarker)
		{
			if (isBuyMarker)
				upOrDown = UP;
		}
		
		public UpDownMarker(Datum anchor_0, bool isBuyMarker, int window_1, ChartPanel panel_2)
		{
			window = window_1;
			chart = panel_2.innerChart;
			panel = panel_2;
			dataHandler = panel_2.dataHandler;
			anchor = anchor_0;
			if (isBuyMarker)
				upOrDown = UP;
		}
		
		public virtual bool IsDrawTool()
		{
			return true;
		}
		
		public virtual void  SetWindow(int id)
		{
			window = id;
		}
		
		public virtual void  Draw(Graphics g)
		{
			g = GetClippedWindow(g);
			g.SetFont(chart.styleConstants.GetSmallTextFont());
			DateTime? timestamp = new DateTime((long) (anchor.GetX() * 10000L));
			double anchorIndex = chart.GetIndexForTime(timestamp);
			Transform geomTransform = GetTransform();
			Point pivot = geomTransform.Point(anchorIndex, anchor.GetY());
			//flip the y value
			pivot.y = chart.GetGlobals().GetMaxY() - pivot.y;
			
			if (upOrDown == UP)
			{
				DrawUpArrow(g, pivot);
			}
			else
				DrawDownArrow(g, pivot);
			// Disposes the Graphics from GetClippedWindow. Reassigning g is local, so Paint still
			// passes its own reference to Highlight.
			g.Dispose();
		}
		
		internal Transform GetTransform()
		{
			return chart.GetWindow(window).GetGeometryTransform();
		}
		
		internal Graphics GetClippedWindow(Graphics g)
		{
			return chart.GetWindow(window).GetClippedWindow(g);
		}
		
		/// <summary>
		/// Bounds are inclusive. For a pivot at (100, 200), an up arrow covers x 95 to 105 and y
		/// 198 to 214, and a down arrow covers x 95 to 105 and y 186 to 202.
		/// </summary>
		public bool ContainsPoint(int mouseX, int mouseY)
		{
			//ensure we are in [rs,ls]
			if (mouseX < leftSide || mouseX > rightSide)
				return false;
			else if (mouseY > topSide || mouseY < bottomSide)
				return false;
			return true;
		}
		
		
		internal static SimpleDateFormat dateFormat = SimpleDateFormat.GetDateTimeInstance();

		internal static ILOG.J2CsMapping.Text.DummyFormat format = ILOG.J2CsMapping.Text.DummyFormat.GetInstance(Strings.locale);
		protected internal bool InWindow(Point p)
		{
			return window == chart.GetWindow(p);
		}
		
		public virtual bool Contains(Point p)
		{
			if (!InWindow(p))
				return false;
			return ContainsPoint(p.x, p.y);
		}
		
		public virtual string GetDescription()
		{
			StringBuilder sb = new StringBuilder();
			sb.Append(dateFormat.Format(new DateTime((long) (anchor.GetX() * 10000L))));
			sb.Append("|" + format.Format(anchor.GetY()));
			return sb.ToString();
		}
		
		public virtual void  Highlight(Graphics g)
		{
			//mark four corners of the rectangle
			ChartPanel.DrawMarker(g, new Point(leftSide, topSide));
			ChartPanel.DrawMarker(g, new Point(leftSide, bottomSide));
			ChartPanel.DrawMarker(g, new Point(rightSide, topSide));
			ChartPanel.DrawMarker(g, new Point(rightSide, bottomSide));
		}
		
		/// <summary>
		/// The apex is at p and the base is 5 pixels lower on screen and 14 wide, with the 6 by 10
		/// stem below it, so the arrow points up at the anchor.
		/// </summary>
		public void  DrawUpArrow(Graphics g, Point p)
		{
			g.SetColor(net.awt.Color.green);
			g.FillRect(p.x - 3, p.y + 5, 6, 10);
			int[] xpoints = new int[3];
			int[] ypoints = new int[3];
			xpoints[0] = p.x - 7;
			ypoints[0] = p.y + 5;
			xpoints[1] = p.x;
			ypoints[1] = p.y;
			xpoints[2] = p.x + 7;
			ypoints[2] = p.y + 5;
			g.FillPolygon(xpoints, ypoints, 3);
			// The hit box is narrower than the triangle (plus or minus 5, not 7) and spans from 2
			// pixels above the tip to 14 below it.
			topSide = p.y + 14;
			bottomSide = p.y - 2;
			rightSide = p.x + 5;
			leftSide = p.x - 5;
		}
		
		/// <summary>
		/// This is the mirror image: base and stem sit above the apex, and the hit box spans from
		/// 14 pixels above the tip to 2 below it.
		/// </summary>
		public void  DrawDownArrow(Graphics g, Point p)
		{
			g.SetColor(net.awt.Color.red);
			g.FillRect(p.x - 3, p.y - 15, 6, 10);
			int[] xpoints = new int[3];
			int[] ypoints = new int[3];
			xpoints[0] = p.x - 7;
			ypoints[0] = p.y - 5;
			xpoints[1] = p.x;
			ypoints[1] = p.y;
			xpoints[2] = p.x + 7;
			ypoints[2] = p.y - 5;
			g.FillPolygon(xpoints, ypoints, 3);
			topSide = p.y + 2;
			bottomSide = p.y - 14;
			rightSide = p.x + 5;
			leftSide = p.x - 5;
		}
		
		/// <summary>
		/// Writes 'UPD;direction;date;price;window'. The date is at minute precision in the 'yyyy
		/// MMdd HH:mm' pattern, and the price goes through the shared save formatter.
		/// </summary>
		public virtual string GetSaveString()
		{
			SimpleDateFormat df = new SimpleDateFormat("yyyy MMdd HH:mm");
			String dateString = df.Format(new DateTime((long) (anchor.GetX() * 10000L)));
			return "UPD;" + (upOrDown - 1) + ";" + dateString + ";" + CommandProcessor.saveFormatter.Format(anchor.GetY()) + ";" + window;
		}
		
		public virtual void  SetChartPanel(ChartPanel p)
		{
			panel = p;
			dataHandler = p.dataHandler;
			chart = p.innerChart;
		}
		
		/// <summary>
		/// When DatumForPoint gives no Datum for the window under p, nothing is added. Otherwise
		/// the data handler's AdjustAnchor sees the new anchor before it is stored, and the marker
		/// joins that window's foreground objects.
		/// </summary>
		protected internal void  AddToChart(Point p)
		{
			int targetWindow = chart.GetWindow(p);
			Datum newAnchor = panel.DatumForPoint(p, targetWindow);
			if (newAnchor == null)
				return ;
			dataHandler.AdjustAnchor(newAnchor);
			
			this.anchor = newAnchor;
			chart.AddForegroundDrawObject(this, targetWindow);
		}
		
		public virtual int ProcessMouseClick(MouseEvent e)
		{
			return MouseActionProcessor_Fields.PROCESS;
		}
		
		public virtual int ProcessMouseDrag(MouseEvent e)
		{
			return MouseActionProcessor_Fields.PROCESS;
		}
		
		public virtual int ProcessMouseMove(MouseEvent e)
		{
			return MouseActionProcessor_Fields.PROCESS;
		}
		
		/// <summary>
		/// Snaps the press, records the window under it and places the marker, returning DONE to
		/// end the tool. Without a snapped point it returns PROCESS and keeps waiting.
		/// </summary>
		public virtual int ProcessMousePress(MouseEvent e)
		{
			Point snappedPoint = panel.GetAssistedPoint(e.GetPoint());
			window = chart.GetWindow(snappedPoint); // don't assume price window
			if (snappedPoint == null)
				return MouseActionProcessor_Fields.PROCESS;
			AddToChart(snappedPoint);
			return MouseActionProcessor_Fields.DONE;
		}
		
		public virtual int ProcessMouseRelease(MouseEvent e)
		{
			return MouseActionProcessor_Fields.PROCESS;
		}
		
		public virtual ToolConfiguration GetConfiguration()
		{
			ToolConfiguration config = new ToolConfiguration();
			config.commandProcessor = panel.commandProcessor;
			config.AddItem(Strings.GetString("UpDownMarker.anchor"), anchor);
			config.AddItem(Strings.GetString("UpDownMarker.up"), upOrDown == UP);
			return config;
		}
		
		/// <summary>
		/// Reads back GetConfiguration's two items. The up item must be a Boolean: true gives UP
		/// and false gives DOWN.
		/// </summary>
		public virtual void  UpdateConfiguration(ToolConfiguration configuration)
		{
			anchor = (Datum) (configuration.GetValue(Strings.GetString("UpDownMarker.anchor")));
			System.Object obj = configuration.GetValue(Strings.GetString("UpDownMarker.up"));
			if ((System.Boolean) obj == true)
			{
				upOrDown = UP;
			}
			else
				upOrDown = DOWN;
			return ;
		}
		
		///<summary>Finish the motion to the given point </summary>
		/// <seealso cref="valrinex.prochart.chart.studies.Moveable.FinishMove">
		/// </seealso>
		public virtual void  FinishMove(Point from, Point to)
		{
		}
		
		/// <seealso cref="valrinex.prochart.chart.studies.Movable.IsOpenForEditing">
		/// </seealso>
		public virtual bool IsOpenForEditing()
		{
			return isMoving;
		}
		
		/// <summary>Move from one point to another </summary>
		/// <seealso cref="valrinex.prochart.chart.studies.Movable.Move">
		/// </seealso>
		public virtual void  Move(Point from, Point to)
		{
			// Only the target point matters: the anchor is recomputed from it in the marker's
			// window and the chart is redrawn, so FinishMove has nothing left to do.
			anchor = panel.DatumForPoint(to, window);
			panel.RedrawChart();
		}
		
		/// <summary>Set whether the study is open for movement or not </summary>
		/// <seealso cref="valrinex.prochart.chart.studies.Movable.SetOpenForEditing">
		/// </seealso>
		public virtual void  SetOpenForEditing(bool open)
		{
			// When no panel was set, the one reached through the chart's time axis is used. The
			// marker then becomes the panel's paintable, so Paint draws it highlighted.
			if (open)
			{
				isMoving = true;
				if (panel == null)
				{
					panel = chart.timeAxis.dataHandler.panel;
				}
				if (panel != null)
				{
					panel.SetPaintable(this);
					panel.Repaint();
				}
			}
			else
			{
				isMoving = false;
			}
		}
		
		/// <summary>Method to handle the initial mouse pressed event when a
		/// mouse action has been assigned to move studies </summary>
		/// <param name="start">the point where the mouse press occurred</param>
		/// <seealso cref="valrinex.prochart.chart.studies.Movable.StartMove">
		/// </seealso>
		public virtual bool StartMove(Point start)
		{
			// A press off the marker clears the panel's paintable and ends editing, while a press
			// on it opens editing. The result is whether the press hit the marker.
			if (panel == null)
			{
				panel = chart.timeAxis.dataHandler.panel;
			}
			if (!Contains(start))
			{
				if (panel != null)
				{
					panel.SetPaintable(null);
					panel.Repaint();
				}
				isMoving = false;
			}
			else
			{
				isMoving = true;
				if (panel == null)
				{
					panel = chart.timeAxis.dataHandler.panel;
				}
				if (panel != null)
				{
					panel.SetPaintable(this);
					panel.Repaint();
				}
			}
			return Contains(start);
		}
		
		public virtual void  Paint(Graphics g)
		{
			Draw(g);
			Highlight(g);
		}
	}
}
