/*
 * Drawing tool that takes three mouse presses on a chart panel and adds four dashed horizontal
 * target lines. The first press fixes the window in which all points are mapped, and the first two
 * presses are marked on the panel. The third press converts the stored points to data values.
 * GenerateTrendlines then projects the move from dat1 to dat2 onto the level of dat3.
 */
using valrinex.prochart.chart;
using net.awt;
using net.awt.events;

namespace valrinex.prochart.tools
{
	public class Target:MouseActionProcessor
	{
		
		private void  AddToChart(Point p)
		{
            // Nothing is added when a point is missing or cannot be mapped to a datum; the caller
            // still clears the marks and returns FINISHED.
            if (p == null || firstMousePress == null || secondMousePress == null)
            {
                return ;
            }
            dat1 = panel.DatumForPoint(firstMousePress, window);
            dat2 = panel.DatumForPoint(secondMousePress, window);
            dat3 = panel.DatumForPoint(p, window);
            if (dat1 == null || dat2 == null || dat3 == null)
            {
                return ;
            }

            GenerateTrendlines();
		}

		public virtual int ProcessMouseClick(MouseEvent e)
		{
			return MouseActionProcessor_Constants.ACTION_IGNORED;
		}

		public virtual int ProcessMouseDrag(MouseEvent e)
		{
			return MouseActionProcessor_Constants.ACTION_IGNORED;
		}

		public virtual int ProcessMouseMove(MouseEvent e)
		{
			return MouseActionProcessor_Constants.ACTION_IGNORED;
		}

		public virtual int ProcessMouseRelease(MouseEvent e)
		{
			return MouseActionProcessor_Constants.ACTION_IGNORED;
		}

		public virtual int ProcessMousePress(MouseEvent e)
		{
			// The two stored points show how far the tool has got: a first press without an
			// assisted point is ignored, while the second press is stored as returned.
			if (firstMousePress == null)
			{
				firstMousePress = panel.GetAssistedPoint(e.GetPoint());
				if (firstMousePress == null) 
					return MouseActionProcessor_Constants.ACTION_IGNORED;
				window = panel.innerChart.GetWindow(firstMousePress);
				panel.MarkPoint(firstMousePress);
				return MouseActionProcessor_Constants.ACTION_CONSUMED;
			}
            else if (secondMousePress == null) {
				secondMousePress = panel.GetAssistedPoint(e.GetPoint());
				panel.MarkPoint(secondMousePress);
				return MouseActionProcessor_Constants.ACTION_CONSUMED;
			}

			AddToChart(panel.GetAssistedPoint(e.GetPoint()));
			panel.ClearMarks();
			return MouseActionProcessor_Constants.ACTION_COMPLETE;
		}

		public virtual bool IsDrawTool()
		{
			return true;
		}

		public virtual void  SetChartPanel(ChartPanel p)
		{
			panel = p;
		}

		public Target()
		{
		}

        public Target(Datum one, Datum two, Datum three, ChartPanel panel_0)
		{
			dat1 = one;
			dat2 = two;
			dat3 = three;
			panel = panel_0;
		}

		public void  GenerateTrendlines()
		{
            // The targets are y3 itself plus y3 with 1, 1.62 and 2.62 times the move y2 - y1
            // added. For example y1 = 10, y2 = 15 and y3 = 12 give 12, 17, 20.1 and 25.1.
            double y1 = dat1.GetY();
            double y2 = dat2.GetY();
            double y3 = dat3.GetY();

			// For Smartmoney.com target charts
			double[] values = new double[]{y3, y3 + target0*(y2 - y1), y3 + target1 *(y2- y1), y3 + target2*(y2-y1)};
			
			// DashedLine
			int style = 11;  // see Indicators for style codes

			// Same Trend Color for all
			Color color = panel.commandProcessor.GetNextTrendColor();
			
			for (int i = 0; i < values.Length; i++)
			{
                // Each line runs horizontally from dat1's x to dat3's x at its target level.
                Datum start = new Datum(dat1.GetX(), values[i], null);
                Datum end = new Datum(dat3.GetX(), values[i], null);
				
				Trendline aLine = new Trendline(start, end, style, color, panel, window);
				// Labels count from 1, so the line at y3 is Target 1.
				aLine.descriptionString = "Target " + (i + 1);
				panel.innerChart.AddForegroundDrawObject(aLine, window);
			}
		}

        internal Datum dat1;
        internal Datum dat2;
        internal Datum dat3;
		internal double target0 = 1d; 
		internal double target1 = 1.62d;
		internal double target2 = 2.62d;
		internal ChartPanel panel = null;
		internal int window = 0;
		internal Point firstMousePress = null;
		internal Point secondMousePress = null;
	}
}
