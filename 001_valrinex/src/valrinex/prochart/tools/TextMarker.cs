/*
 * TextMarker anchors either a boxed text label or a bare marker symbol at a time-price Datum on a
 * chart panel. Draw turns the anchor into a pixel point and hands it to one of three drawing
 * routines chosen by style. Each routine records the drawn bounds in leftSide, rightSide, topSide
 * and bottomSide, which ContainsPoint and Highlight read afterwards, so hit-testing only reflects
 * the most recent Draw. GetConfiguration and UpdateConfiguration pass the settings back and forth
 * through labelled items, and GetSaveString writes them as one semicolon-separated line.
 */
using System;
using System.Windows.Forms;
using System.Text;
using net.awt;
using ILOG.J2CsMapping.Text;
using valrinex.prochart.chart;
using valrinex.prochart.ui;

namespace valrinex.prochart.tools
{
	/// <summary>
	/// Special tool for inserting user text on phart, as well as indicating left
    /// or right markers
	/// </summary>
	public class TextMarker:BuySellMarker, Pickable, MouseActionProcessor, Saveable
	{
	
		/// <summary>
		/// Style codes, as GetConfiguration reads and UpdateConfiguration sets them.
		/// </summary>
		public const int LEFT = 1;
		public const int RIGHT = 2;
		public const int MARK = 3;
	
		/// <summary>
		/// Shared formatters used only by GetDescription.
		/// </summary>
		internal static SimpleDateFormat dateFormat = SimpleDateFormat.GetDateTimeInstance();
		internal static DummyFormat format = DummyFormat.GetInstance(Strings.locale);
	
		internal int style = LEFT;
		public Color color = Color.green;
		private System.String userText = "";
	
	
		public TextMarker()
		{
		}  
		/// <summary>
		/// Produces a plain MARK symbol with empty text in window 1.
		/// </summary>
		public TextMarker(Datum anchor, ChartPanel panel):this(anchor, MARK, "", panel, 1)
		{		
		}	
	
	
        public TextMarker(Datum anchor, int style, System.String text, ChartPanel panel, int window)
		{
			chart = panel.innerChart;
			this.panel = panel;
			dataHandler = panel.dataHandler;
			this.anchor = anchor;
			this.style = style;
			this.userText = text;
			this.window = window;
		}
	
	
		override public void  SetText(System.String s)
		{
			userText = s;
		}
	
		public System.String GetText()
		{
			return userText;
		}
	
		public void  SetStyle(int style)
		{
			this.style = style;
		}
	
		public int GetStyle()
		{
			return style;
		}
	
		override public void  Draw(Graphics g)
		{
		    g = GetClippedWindow(g);

            // The anchor's X holds milliseconds, scaled to DateTime ticks, so an X of 1000 becomes
            // 10,000 ticks.
            DateTime entryTime = new DateTime((long)anchor.GetX() * TimeSpan.TicksPerMillisecond);
            double entryIndex = chart.GetIndexForTime(entryTime);
            Transform tf = GetTransform();
            Point p = tf.Point(entryIndex, anchor.GetY());
            // Flips y against the globals' maximum, so a max of 400 and a transformed y of 100
            // give 300.
            p.y = chart.GetGlobals().GetMaxY() - p.y;

            g.SetFont(chart.styleConstants.GetSmallTextFont());
            switch (style)
            {
                case LEFT:
                    DrawLeftMarker(g, p);
                    break;
                case RIGHT:
                    DrawRightMarker(g, p);
                    break;
                case MARK:
                    DrawMarkOnly(g, p);
                    break;
            }
            g.Dispose();
		}

		/// <summary>
		/// The test is inclusive on every edge and uses the bounds stored by the last Draw call.
		/// </summary>
		override public bool  ContainsPoint(int mouseX, int mouseY)
		{
            if (mouseX < leftSide || mouseX > rightSide)
                return false;
            if (mouseY < topSide || mouseY > bottomSide)
                return false;
            return true;
		}

        /// <summary>
        /// Points outside this marker's window are rejected before the bounds test.
        /// </summary>
        public override bool Contains(Point p)
        {
            if (!InWindow(p))
                return false;
            return ContainsPoint(p.x, p.y);
        }

        /// <summary>
        /// Gives "text|date|price", using the shared formatters.
        /// </summary>
        public override String GetDescription()
        {
            StringBuilder sb = new StringBuilder(userText);
            sb.Append("|" + dateFormat.Format(new DateTime((long)anchor.GetX() * TimeSpan.TicksPerMillisecond)));
            sb.Append("|" + format.Format(anchor.GetY()));
            return sb.ToString();
        }

        override public void Highlight(Graphics g)
        {
            ChartPanel.DrawMarker(g, new Point(leftSide, topSide));
            ChartPanel.DrawMarker(g, new Point(leftSide, bottomSide));
            ChartPanel.DrawMarker(g, new Point(rightSide, topSide));
            ChartPanel.DrawMarker(g, new Point(rightSide, bottomSide));
        }

		/// <summary>
		/// The filled triangle has its tip at the anchor and its base 4 px to the right, and the
		/// text box starts at that base and is as wide as the text plus 4.
		/// </summary>
		public void  DrawRightMarker(Graphics g, Point p)
		{
			g.SetColor(color);
			int[] xvals = new int[3];
			int[] yvals = new int[3];
			xvals[0] = p.x;
			yvals[0] = p.y;
			xvals[1] = p.x + 4;
			yvals[1] = p.y + 5;
			xvals[2] = p.x + 4;
			yvals[2] = p.y - 5;
			g.FillPolygon(xvals, yvals, 3);
			int h = g.GetFontMetrics().StringWidth(userText);
			g.SetColor(chart.styleConstants.textBackgroundColor);
			g.FillRect(p.x+4, p.y - 5, h + 4, 10);
			g.SetColor(color);
			g.DrawRect(p.x+4, p.y - 5, h + 4, 10);
			g.SetColor(chart.styleConstants.textColor);
			g.DrawString(userText, p.x + 6, p.y + 4);
			topSide = p.y - 5;
			bottomSide = p.y + 5;
			rightSide = p.x + h + 8;
			leftSide = p.x;
		}
	
		public void  DrawLeftMarker(Graphics g, Point p)
		{
			g.SetColor(color);
			int[] xvals = new int[3];
			int[] yvals = new int[3];
			xvals[0] = p.x;
			yvals[0] = p.y;
			xvals[1] = p.x - 4;
			yvals[1] = p.y + 5;
			xvals[2] = p.x - 4;
			yvals[2] = p.y - 5;
			g.FillPolygon(xvals, yvals, 3);
			int h = g.GetFontMetrics().StringWidth(userText);
			g.SetColor(chart.styleConstants.textBackgroundColor);
			// Moves the box left by the text width plus 9, so with a text width of 30 the box
			// spans anchor-39 to anchor-5 and sits just left of the triangle base at anchor-4; the
			// bounds below use this shifted x.
			p.x -= (h + 9);
			g.FillRect(p.x, p.y - 5, h + 4, 10);
			g.SetColor(color);
			g.DrawRect(p.x, p.y - 5, h + 4, 10);
			g.SetColor(chart.styleConstants.textColor);
			g.DrawString(userText, p.x + 2, p.y + 4);
			topSide = p.y - 5;
			bottomSide = p.y + 5;
			rightSide = p.x + h + 4;
			leftSide = p.x;
		}
	
		/// <summary>
		/// Draws a five-point shape with its tip at the anchor and its body extending 10 px below,
		/// and the recorded bounds form a 10 by 10 box; no text is drawn.
		/// </summary>
		public void  DrawMarkOnly(Graphics g, Point p)
		{
			g.SetColor(color);
			int[] xvals = new int[5];
			int[] yvals = new int[5];
			xvals[0] = p.x;
			yvals[0] = p.y;
			xvals[1] = p.x + 5;
			yvals[1] = p.y + 4;
			xvals[2] = p.x + 5;
			yvals[2] = p.y + 10;
			xvals[3] = p.x - 5;
			yvals[3] = p.y + 10;
			xvals[4] = p.x - 5;
			yvals[4] = p.y + 4;
			g.FillPolygon(xvals, yvals, 5);
			topSide = p.y;
			bottomSide = p.y + 10;
			leftSide = p.x - 5;
			rightSide = p.x + 5;
		}
	
		/// <summary>
		/// A null point, or a click that maps to no Datum, leaves the chart unchanged; otherwise
		/// the data handler adjusts the anchor, the marker is registered in the clicked window, and
		/// the settings dialog opens.
		/// </summary>
		internal override protected void  AddToChart(Point p)
		{
			if (p == null)
				return ;
			window = chart.GetWindow(p);
			Datum anchor = panel.DatumForPoint(p, window);
			if (anchor == null)
			{
				return ;
			}
			dataHandler.AdjustAnchor(anchor);
			this.anchor = anchor;
			chart.AddForegroundDrawObject(this, window);
			ToolConfigurationDialog td = new ToolConfigurationDialog(this, panel);
			td.SetVisible(true);
		}
	
	
		public override System.String GetSaveString()
		{
			// The saved date keeps only the year, month, day, hours and minutes, so seconds are
			// dropped.
			SimpleDateFormat fullformat2 = new SimpleDateFormat("yyyy MMdd HH:mm");
			System.String dateString = fullformat2.Format(new DateTime((long)anchor.GetX() * TimeSpan.TicksPerMillisecond));
			
			// Field order is TXD, style, date, price, text, window, color; null text leaves the
			// text field empty.
			System.String s = "TXD;" + style + ";" + dateString + ";" + (CommandProcessor.saveFormatter.Format(anchor.GetY())) + ";";
			
            if (userText != null)
            {
                s += userText;
            }
			
			s = s + ";" + window;
			s = s + ";" + panel.commandProcessor.GetColorSaveString(color);
			return s;
		}
	
		override public ToolConfiguration GetConfiguration()
		{
			ToolConfiguration c = new ToolConfiguration();
			c.commandProcessor = panel.commandProcessor;
			c.AddItem(Strings.GetString("TextMarker.description"), userText);
			c.AddItem(Strings.GetString("TextMarker.anchor"), anchor);
			// Style is shown as two flags, so RIGHT appears as both flags false.
			c.AddItem(Strings.GetString("TextMarker.left"), (style == LEFT));
			c.AddItem(Strings.GetString("TextMarker.markOnly"), (style == MARK));
			c.AddItem(Strings.GetString("TextMarker.color"), color);
			return c;
		}
	
		public override void UpdateConfiguration( ToolConfiguration tc )
		{
			userText = (System.String) tc.GetValue(Strings.GetString("TextMarker.description"));
			anchor = (Datum) tc.GetValue(Strings.GetString("TextMarker.anchor"));
			System.Object b = tc.GetValue(Strings.GetString("TextMarker.left"));
			// Left gives LEFT, anything else RIGHT; a true markOnly then overrides either to MARK.
			// The keys must match the ones used in GetConfiguration, or the casts fail.
			if (((System.Boolean) b))
			{
				style = LEFT;
			}
			else
			{
				style = RIGHT;
			}
			b = tc.GetValue(Strings.GetString("TextMarker.markOnly"));
			if (((System.Boolean) b))
			{
				style = MARK;
			}
			color = (Color) tc.GetValue(Strings.GetString("TextMarker.color"));
		}
	}
}
