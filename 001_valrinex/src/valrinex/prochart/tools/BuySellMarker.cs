/*
 * Places a buy or sell marker at one price and time: a small filled pentagon pointing at the
 * price, with a letter or user text inside. A mouse press turns the assisted cursor point into a
 * datum anchor and registers the marker as a foreground object. Draw converts the anchor back to
 * pixels every time and records the marker's bounding box, which Contains and Highlight then use.
 * SetChartPanel must run before drawing, because it supplies the style constants for colors and
 * font. Saving writes a semicolon-separated record, and moving replaces the anchor with the datum
 * under the pointer.
 */
using System;
using System.Text;
using ILOG.J2CsMapping.Text;
using valrinex.prochart.ui;
using net.awt.events;
using valrinex.prochart.chart;
using net.awt;
namespace valrinex.prochart.tools
{
	public class BuySellMarker : Pickable, MouseActionProcessor, Saveable, Configurable, Moveable, Paintable
	{
		protected internal ChartPanel panel;
		protected internal FinanceChart chart;
		protected internal DataHandler dataHandler;
		internal StyleConstants styleConstants;
		internal Datum anchor;
		/// <summary>
		/// 1 for buy, 2 for sell; the marker is a sell unless a constructor or the configuration
		/// picks buy.
		/// </summary>
		public int buyOrSell = SELL;
		internal const int BUY = 1;
		internal const int SELL = 2;
		internal int window = 0;
		/// <summary>
		/// Bounding box of the last drawn marker in screen pixels, where topSide holds the larger
		/// y. All four are -1 until the marker is first drawn.
		/// </summary>
		internal int rightSide = - 1;
		internal int leftSide = - 1;
		internal int topSide = - 1;
		internal int bottomSide = - 1;
		internal string buyDescription = Strings.GetString("BuySellMarker.buyDescription");
		internal string sellDescription = Strings.GetString("BuySellMarker.sellDescription");
		internal string buyMark = Strings.GetString("BuySellMarker.buyMark");
		internal string sellMark = Strings.GetString("BuySellMarker.sellMark");
		private string userText = null;
		internal bool isMoving = false;

		internal static SimpleDateFormat dateFormat = SimpleDateFormat.GetDateTimeInstance();
		internal static DummyFormat format = DummyFormat.GetInstance(Strings.locale);

		public BuySellMarker()
		{
			return;
		}

		public BuySellMarker(bool isBuyMarker)
			: this()
		{
			if (isBuyMarker)
				buyOrSell = BUY;
		}

		/// <summary>
		/// Sets chart and data handler but not panel or styleConstants. panel stays null until
		/// SetChartPanel runs or StartMove or SetOpenForEditing looks it up.
		/// </summary>
		public BuySellMarker(Datum anchor, bool isBuyMarker, ChartPanel panel)
		{
			this.chart = panel.innerChart;
			this.dataHandler = panel.dataHandler;
			this.anchor = anchor;
			if (isBuyMarker)
				buyOrSell = BUY;
		}


		public virtual bool IsDrawTool()
		{
			return true;
		}

		public virtual void SetWindow(int id)
		{
			window = id;
		}

		public virtual void SetText(string s)
		{
			userText = s;
		}

		public virtual void Draw(Graphics g)
		{
			g = GetClippedWindow(g);
			g.SetFont(styleConstants.GetSmallTextFont());
			// The anchor x is multiplied by 10000 to give DateTime ticks and mapped to a possibly
			// fractional bar index; that index and the price then go through the window transform.
			System.Nullable<System.DateTime> anchorTime = new System.Nullable<System.DateTime>(new System.DateTime((long)anchor.GetX() * 10000));
			double x = this.chart.GetIndexForTime(anchorTime);
			Transform transform = GetTransform();
			Point p = transform.Point(x, anchor.GetY());
			//no reference passed for y-axis
			p.y = this.chart.GetGlobals().GetMaxY() - p.y;
			if (buyOrSell == BUY)
			{
				DrawBuyIndicator(g, p);
			}
			else
			{
				DrawSellIndicator(g, p);
			}
			// Disposes the clipped graphics obtained at the start of Draw.
			g.Dispose();
		}
		internal Transform GetTransform()
		{
			return this.chart.GetWindow(window).GetGeometryTransform();
		}

		internal Graphics GetClippedWindow(Graphics g)
		{
			return this.chart.GetWindow(window).GetClippedWindow(g);
		}

		protected internal bool InWindow(Point p)
		{
			return this.window == panel.innerChart.GetWindow(p);
		}

		/// <summary>
		/// Inclusive box test; because topSide is the larger y, the y comparisons run opposite to
		/// the names. Example: a buy marker at (100, 200) spans x 95..105 and y 198..214, so (100,
		/// 210) hits and (100, 216) misses. Before the first draw, only (-1, -1) passes.
		/// </summary>
		public virtual bool ContainsPoint(int mouseX, int mouseY)
		{
			if (mouseX < this.leftSide || mouseX > this.rightSide)
				return false;
			if (mouseY>this.topSide || mouseY<this.bottomSide)
				return false;
			return true;
		}
		/// <summary>
		/// A point over a different window never hits, even if it falls inside the box coordinates.
		/// </summary>
		public virtual bool Contains(Point p)
		{
			if (!InWindow(p))
				return false;
			return ContainsPoint(p.x, p.y);
		}
		public virtual string GetDescription()
		{
			StringBuilder sb = new StringBuilder();
			if (buyOrSell == BUY)
			{
				sb.Append(buyDescription);
			}
			else
			{
				sb.Append(sellDescription);
			}
			// Joins the type, the anchor date and time, and the price with "|".
			sb.Append("|" + dateFormat.Format(new System.DateTime((long)anchor.GetX() * 10000)));
			sb.Append("|" + format.Format(anchor.GetY()));
			return sb.ToString();
		}

		public virtual void Highlight(Graphics g)
		{
			ChartPanel.DrawMarker(g, new Point(this.leftSide, this.topSide));
			ChartPanel.DrawMarker(g, new Point(this.leftSide, this.bottomSide));
			ChartPanel.DrawMarker(g, new Point(this.rightSide, this.topSide));
			ChartPanel.DrawMarker(g, new Point(this.rightSide, this.bottomSide));
		}
		/// <summary>
		/// Runs while the marker is the panel's paintable during editing: draws the marker, then
		/// puts markers on the box's four corners.
		/// </summary>
		public virtual void Paint(Graphics g)
		{
			Draw(g);
			Highlight(g);
		}


		/// <summary>
		/// The tip is at p and the 10-pixel-wide body reaches 14 pixels below it; the text is drawn
		/// in the background color starting 4 pixels left of the tip. The recorded box runs from 2
		/// above the tip to 14 below.
		/// </summary>
		public void DrawBuyIndicator(Graphics g, Point p)
		{
			g.SetColor(styleConstants.textColor);
			int[] xPoints = new int[5];
			int[] yPoints = new int[5];
			xPoints[0] = p.x;
			yPoints[0] = p.y;
			xPoints[1] = p.x + 5;
			yPoints[1] = p.y + 4;
			xPoints[2] = p.x + 5;
			yPoints[2] = p.y + 14;
			xPoints[3] = p.x - 5;
			yPoints[3] = p.y + 14;
			xPoints[4] = p.x - 5;
			yPoints[4] = p.y + 4;
			g.FillPolygon(xPoints, yPoints, 5);
			g.SetColor(styleConstants.textBackgroundColor);
			if (userText == null)
				g.DrawString("B", p.x - 4, p.y + 13);
			else
				g.DrawString(userText, p.x - 4, p.y + 13);
			//need to set these so that the tool can be selected
			//when the user mouses over it.
			topSide = p.y + 14;
			bottomSide = p.y - 2;
			rightSide = p.x + 5;
			leftSide = p.x - 5;
		}

		/// <summary>
		/// Mirror image of the buy shape, pointing down at p from above. The text baseline sits 3
		/// pixels above the tip, and the box runs from 14 above the tip to 2 below.
		/// </summary>
		public void DrawSellIndicator(Graphics g, Point p)
		{
			g.SetColor(styleConstants.textColor);
			int[] xPoints = new int[5];
			int[] yPoints = new int[5];
			xPoints[0] = p.x;
			yPoints[0] = p.y;
			xPoints[1] = p.x + 5;
			yPoints[1] = p.y - 4;
			xPoints[2] = p.x + 5;
			yPoints[2] = p.y - 14;
			xPoints[3] = p.x - 5;
			yPoints[3] = p.y - 14;
			xPoints[4] = p.x - 5;
			yPoints[4] = p.y - 4;
			g.FillPolygon(xPoints, yPoints, 5);
			g.SetColor(styleConstants.textBackgroundColor);
			if (userText == null)
				g.DrawString("S", p.x - 4, p.y - 3);
			else
				g.DrawString(userText, p.x - 4, p.y - 3);
			//need to set these so that the tool can be selected
			//when the user mouses over it.
			topSide = p.y + 2;
			bottomSide = p.y - 14;
			rightSide = p.x + 5;
			leftSide = p.x - 5;
		}
		public virtual string GetSaveString()
		{
			SimpleDateFormat timeFormatter = new SimpleDateFormat("yyyy MMdd HH:mm");
			String time = timeFormatter.Format(new System.DateTime((long)anchor.GetX() * 10000));
			// Fields are "BSD", 0 for buy or 1 for sell, the anchor time as "yyyy MMdd HH:mm" (so
			// seconds are not kept), the price through the shared save formatter, and the window.
			// The user text is added as a sixth field only when set.
			string val = "BSD;" + (buyOrSell - 1) + ";" + time + ";" + CommandProcessor.saveFormatter.Format(anchor.GetY()) + ";" + window;
			if (userText != null)
				return val + ";" + userText;
			else
				return val;
		}
		public virtual void SetChartPanel(ChartPanel p)
		{
			panel = p;
			dataHandler = p.dataHandler;
			this.chart = p.innerChart;
			styleConstants = this.chart.styleConstants;
		}
		/// <summary>
		/// A null point, or a point with no datum, adds nothing. If the command processor has
		/// pending parameters, their next token becomes the marker text.
		/// </summary>
		protected internal virtual void AddToChart(Point p)
		{
			if (p == null)
				return;
			int window = this.chart.GetWindow(p);
			Datum d = panel.DatumForPoint(p, window);
			if (d == null)
			{
				return;
			}
			dataHandler.AdjustAnchor(d); //so that the anchor is not off to the side
			anchor = d;
			if (panel.commandProcessor.pendingParams != null && panel.commandProcessor.pendingParams.HasMoreTokens())
			{
				SetText(panel.commandProcessor.pendingParams.NextToken());
			}
			this.chart.AddForegroundDrawObject(this, window);
		}
		public virtual int ProcessMouseClick(MouseEvent e)
		{
			return MouseActionProcessor_Fields.IGNORE;
		}
		public virtual int ProcessMouseDrag(MouseEvent e)
		{
			return MouseActionProcessor_Fields.IGNORE;
		}
		public virtual int ProcessMouseMove(MouseEvent e)
		{
			return MouseActionProcessor_Fields.IGNORE;
		}
		public virtual int ProcessMousePress(MouseEvent e)
		{
			// When meta is down, the press is consumed without placing a marker.
			if (e.IsMetaDown())
				return MouseActionProcessor_Fields.USED;
			window = this.chart.GetWindow(e.GetPoint());
			AddToChart(panel.GetAssistedPoint(e.GetPoint()));
			return MouseActionProcessor_Fields.USED;
		}
		public virtual int ProcessMouseRelease(MouseEvent e)
		{
			return MouseActionProcessor_Fields.IGNORE;
		}
		public virtual ToolConfiguration GetConfiguration()
		{
			ToolConfiguration configuration = new ToolConfiguration();
			configuration.commandProcessor = panel.commandProcessor;
			configuration.AddItem(Strings.GetString("BuySellMarker.anchor"), anchor);
			configuration.AddItem(Strings.GetString("BuySellMarker.buy"), buyOrSell == BUY);
			return configuration;
		}
		/// <summary>
		/// Reads anchor and type back under the same resource keys GetConfiguration used; the buy
		/// value must be a boxed bool.
		/// </summary>
		public virtual void UpdateConfiguration(ToolConfiguration configuration)
		{
			this.anchor = (Datum)configuration.GetValue(Strings.GetString("BuySellMarker.anchor"));
			object buy = configuration.GetValue(Strings.GetString("BuySellMarker.buy"));
			bool buyInt = (bool)buy;
			if (buyInt)
			{
				buyOrSell = BUY;
			}
			else
			{
				buyOrSell = SELL;
			}
		}
		public virtual void FinishMove(Point from, Point to)
		{
			if (panel.GetGUIConnector() != null)
				panel.GetGUIConnector().MoveDrawItem(this);
		}
		public virtual bool IsOpenForEditing()
		{
			return isMoving;
		}
		/// <summary>
		/// The anchor follows the unassisted pointer, and the whole chart is redrawn.
		/// </summary>
		public virtual void Move(Point from, Point to)
		{
			anchor = panel.DatumForPoint(to, window);
			panel.RedrawChart();
		}
		public virtual void SetOpenForEditing(bool open)
		{
			if (open)
			{
				isMoving = true;
				if (panel == null)
				{
					panel = this.chart.timeAxis.dataHandler.panel;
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
		/// <summary>
		/// panel falls back to the data handler's panel. A miss ends editing and clears the
		/// paintable; a hit makes the marker the paintable, so Paint draws it with corner markers.
		/// </summary>
		public virtual bool StartMove(Point start)
		{
			if (panel == null)
			{
				panel = this.chart.timeAxis.dataHandler.panel;
			}
			if (!Contains(start))
			{
				if (panel != null)
				{
					panel.SetPaintable(null);
					panel.Repaint();
				}
				isMoving = false;
				return false;
			}
			isMoving = true;
			if (panel == null)
			{
				panel = this.chart.timeAxis.dataHandler.panel;
			}
			if (panel != null)
			{
				panel.SetPaintable(this);
				panel.Repaint();
			}
			return true;
		}
	}

}
