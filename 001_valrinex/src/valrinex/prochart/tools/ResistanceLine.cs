/*
 * Places a horizontal line with a single press, running from the pressed price to the last time on
 * the chart. The press is snapped and mapped to a window and a datum. A second datum keeps the
 * same price, but its x becomes the last time-axis value in milliseconds. GenerateTrendline builds
 * a Trendline from the pair with the default width and the next trend color, and adds it to that
 * window's foreground objects. The trendline is kept so that Move and FinishMove can forward drags
 * to it. Because chart is set only by SetChartPanel, that call must come before any line is
 * generated.
 */
using System;
using net.awt;
using valrinex.prochart.chart;

namespace valrinex.prochart.tools
{
	/// <summary> Mouse processor that draws a single resistance line on the chart in response to the mouse clicking at one place. </summary>
	public class ResistanceLine:MouseActionProcessor, Configurable
	{
		/// <summary>a datum that refers to a point on the financial chart</summary>
		internal Datum dat1;
		
		/// <summary>a datum that refers to a point on the financial chart</summary>
		internal Datum dat2;
		
		/// <summary>the panel that this resistance line was drawn upon</summary>
		internal ChartPanel panel;
		
		/// <summary>the chart this resistance line was drawn for</summary>
		internal FinanceChart chart;
		
		/// <summary>the description given to the trendline this resistance line draws</summary>
		internal string descriptionString;
		
		/// <summary>window in the chart's list of plotareas this resistance line was drawn for</summary>
		internal int window = 0;
		
		/// <summary>trendline associated with this resistance line</summary>
		internal Trendline trendline = null;
		
		/// <returns>whether this mouse action processor is a drawing tool.</returns>
		/// <pre>\result == true</pre>
		public virtual bool IsDrawTool()
		{
			return true;
		}
		
		/// <summary> Constructs a <code>ResistanceLine</code> with a default description string. </summary>
		public ResistanceLine():base()
		{
			// The default description comes from the string resources under the key
			// ResistanceLine.defaultDescription.
			descriptionString = Strings.GetString("ResistanceLine.defaultDescription");
		}
		
		/// <param name="p">this mouse action processor's parent.</param> 
		public virtual void  SetChartPanel(ChartPanel p)
		{
			panel = p;
			chart = p.innerChart;
		}
		
		/// <summary> Constructs a <code>ResistanceLine</code> from two data points on the given panel. </summary>
		/// <param name="one">the first <code>Datum</code> used to construct the trendline</param>
		/// <param name="two">the second <code>Datum</code> used to construct the trendline</param>
		/// <param name="panel">the panel this resistance line was used on</param>
		public ResistanceLine(Datum one, Datum two, ChartPanel panel):base()
		{
			dat1 =(Datum) (one.Clone());
			dat2 =(Datum) (two.Clone());
			this.panel = panel;
			descriptionString = Strings.GetString("ResistanceLine.defaultDescription");
		}
		
		/// <summary> Draws the trendline on the chart, associated with this object.
		/// @modifies this.trendline
		/// @modifies panel.chart.drawObjects on the indexed time frame
		/// @ensures this.trendline is added to panel.chart.drawObjects
		/// </summary>
		/// <returns>Returns the new trendline.</returns>
		public Trendline GenerateTrendline()
		{			
			// Line width is parsed from the command processor default at index 5, so a non-numeric
			// value throws.
			int width = Int32.Parse(panel.commandProcessor.GetDefault(5));
			// Copying dat1's price into dat2 makes the line horizontal, whatever price dat2 held
			// before, including datums passed to the second constructor.
			dat2.SetY(dat1.GetY());			
			// The color comes from the command processor's GetNextTrendColor rather than from any
			// configuration.
			Trendline t = new Trendline(dat1, dat2, width, panel.commandProcessor.GetNextTrendColor(), panel, window);
			t.descriptionString = descriptionString;
			this.chart.AddForegroundDrawObject(t, window);
			trendline = t;
			// The panel is assigned on the trendline again after construction, and the same object
			// is both stored and returned.
			trendline.panel = panel;
			return trendline;
		}
		
		/// <summary> Called when the user has clicked the mouse one time on the chart panel. This method puts a resistance line on the 
		/// panel's chart based on where the user clicked each time.
		/// </summary>
		/// <param name="e">the event detected by the mouse</param>
		/// <returns>
		/// 		a value designating what, if anything, has been done with mouse input. 
		/// 		See the definition of the <see cref="valrinex.prochart.tools.MouseActionProcessor"/> interface.
		/// </returns> 
		/// @pre.notnull(e != null)
		public virtual int ProcessMouseClick(net.awt.events.MouseEvent e)
		{
			// A click places a line exactly as a press does and also ends the tool.
			AddToChart(panel.GetAssistedPoint(e.GetPoint()));
			return MouseActionProcessor_Constants.PROCESSED_TOOLDONE;
		}
		
		/// <returns>
		/// a value designating what, if anything, has been done with mouse input when the mouse is released. 
		/// See the definition of the <see cref="valrinex.prochart.tools.MouseActionProcessor"/> interface.
		/// </returns>
		public virtual int ProcessMouseRelease(net.awt.events.MouseEvent e)
		{
			return MouseActionProcessor_Constants.UNPROCESSED;
		}
		
		/// <returns>
		/// a value designating what, if anything, has been done with mouse input. 
		/// See the definition of the <see cref="valrinex.prochart.tools.MouseActionProcessor"/> interface.
		/// </returns>
		public virtual int ProcessMouseDrag(net.awt.events.MouseEvent e)
		{
			return MouseActionProcessor_Constants.UNPROCESSED;
		}
		
		/// <returns>
		/// a value designating what, if anything, has been done with mouse input. 
		/// See the definition of the <see cref="valrinex.prochart.tools.MouseActionProcessor"/> interface.
		/// </returns>
		public virtual int ProcessMouseMove(net.awt.events.MouseEvent e)
		{
			return MouseActionProcessor_Constants.UNPROCESSED;
		}
		
		/// <returns>
		/// a value designating what, if anything, has been done with mouse input. 
		/// See the definition of the <see cref="valrinex.prochart.tools.MouseActionProcessor"/> interface.</returns>
		/// <pre.notnull>e != null</pre>
		public virtual int ProcessMousePress(net.awt.events.MouseEvent e)
		{
			Point p = panel.GetAssistedPoint(e.GetPoint());
			// When no assisted point is available, the press is left unprocessed and nothing is
			// added.
			if(p == null)
				return MouseActionProcessor_Constants.UNPROCESSED;
			AddToChart(p);
			return MouseActionProcessor_Constants.PROCESSED_TOOLDONE;
		}
		
		/// <summary> Gives a resistance line to the chart, based upon the point that was clicked.
		/// @modifies this.dat1
		/// @modifies this.dat2
		/// </summary> 
		private void  AddToChart(Point p)
		{
			if(p == null)
				return ;
			// The window is chosen from where the point lies, and the datum is then built in that
			// window's coordinates.
			window = chart.GetWindow(p);
			dat1 = panel.DatumForPoint(p, window);
			if(dat1 == null)
				return ;
			dat2 =(Datum) (dat1.Clone());
			DateTime?[] timeValues = this.chart.timeAxis.dateTimeValues;
			// DateTime ticks are 100-nanosecond units, so dividing by 10000 gives milliseconds:
			// ticks 630000000000000000 become 63000000000000. The last time-axis entry must hold a
			// value, or .Value throws.
			dat2.SetX(timeValues[timeValues.Length - 1].Value.Ticks/10000L);
			if(dat1 == null || dat2 == null)
			{
				return ;
			}
			GenerateTrendline();
		}
		
		/// <returns>
		/// the type of configuration parameters that this drawing tool uses.
		/// </returns>
		public virtual ToolConfiguration GetConfiguration()
		{
			return null;
		}
		
		/// <param name="configuration">the new dialog values.</param> 
		/// @pre.notnull(configuration != null)
		public virtual void  UpdateConfiguration(ToolConfiguration configuration)
		{
		}
		
		/// <summary> Moves this resistance line from point p1 to point p2. </summary>
		public void  Move(Point p1, Point p2)
		{
			// Both move methods forward to the stored trendline, so they require a prior
			// GenerateTrendline.
			trendline.Move(p1, p2);
		}
		
		/// <summary> Finalizes the coordinates of this resistance line when it is done being moved. </summary>
		public void  FinishMove(Point p1, Point p2)
		{
			trendline.FinishMove(p1, p2);
			// The GUI connector is optional and is told about the trendline only once the move is
			// final.
			if(panel.GetGUIConnector() != null)
				panel.GetGUIConnector().MoveDrawItem(trendline);
		}
	}	
}
