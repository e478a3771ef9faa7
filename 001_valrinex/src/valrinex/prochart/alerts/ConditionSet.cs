/*
 * Groups alert conditions into a named, coloured set that holds at a bar only when every condition
 * in it matches. Draw shows the set on a chart window as a translucent band under each run of
 * matching bars, plus a legend tab with a delete icon. Draw also records the legend and delete
 * rectangles that the two hit-test methods read. Draw or InitializeFromSaveString must store the
 * chart panel before the dialog or save methods run. The set round-trips through a delimited save
 * string holding its name, colour and conditions.
 */
using System;
using System.Collections;
using valrinex.prochart;
using valrinex.prochart.chart;
using valrinex.prochart.studies;
using valrinex.prochart.ui;
using valrinex.prochart.util;
using ILOG.J2CsMapping.Collections;
using ILOG.J2CsMapping.Text;
using ILOG.J2CsMapping.Util;
using net.XML;
using net.awt;
using net.awt.image;
namespace valrinex.prochart.alerts
{
	
	
	
	public class ConditionSet:Saveable
	{
		public void  AddCondition(Condition c)
		{
			conditions.Add(c);
		}
		public void  RemoveCondition(Condition c)
		{
			conditions.Remove(c);
		}
		public bool Contains(Condition c)
		{
			return conditions.Contains(c);
		}
		public bool IsEmpty()
		{
			return conditions.Count == 0;
		}
		public IIterator GetConditions()
		{
			return new IteratorAdapter(conditions.GetEnumerator());
		}
		public void  Clear()
		{
			conditions.Clear();
		}
		public void  SetName(System.String s)
		{
			name = s;
		}
		public System.String GetName()
		{
			return name;
		}
		public Color GetColor()
		{
			return color;
		}
		public void  SetColor(Color c)
		{
			color = c;
		}
		public override System.String ToString()
		{
			return name;
		}
		/// <summary>
		/// Logical AND over the conditions: the first condition that fails stops the scan and gives
		/// false, and an empty set matches every index.
		/// </summary>
		public bool MatchesConditionAtIndex(int index)
		{
			IIterator i = new IteratorAdapter(conditions.GetEnumerator());
			while (i.HasNext())
				if (!((Condition) (i.Next())).MatchesConditionAtIndex(index))
					return false;
			return true;
		}
		public bool IsAssociatedWithStudy(Study s)
		{
			IIterator i = new IteratorAdapter(conditions.GetEnumerator());
			while (i.HasNext())
				if (((Condition) (i.Next())).IsAssociatedWithStudy(s))
					return true;
			return false;
		}
		public void  Draw(Graphics g, ChartWindow w, int row)
		{
			
			// Caches the chart panel for the later save, dialog and icon calls; a headless panel
			// draws nothing.
			chartPanel = w.timeAxis.dataHandler.panel;
			if (chartPanel.isHeadless)
			{
				return ;
			}
			
			// The delete icon is loaded once into a static shared with Study, and the tracker wait
			// makes its size available before it is measured below; a failed or interrupted wait
			// is ignored.
			if (Study.deleteImage == null)
			{
				System.String file = "btn_leg_delete.gif";
				Study.deleteImage = PChart.GetImage(typeof(Study), file);
				MediaTracker tracker = new MediaTracker(chartPanel);
				tracker.AddImage(Study.deleteImage, 0);
				try
				{
					tracker.WaitForAll();
				}
				catch (System.Exception)
				{
				}
			}
			
			 Image deleteImage = Study.deleteImage ;
			int h = deleteImage.GetHeight(chartPanel);
			int left = w.GetLeftEdge();
			GeometryTransform transform = w.GetGeometryTransform();
			g = w.GetClippedWindow(g);
			// Scanning begins one bar before the clipped start index when one is set, otherwise at
			// bar 0.
			int start = 0;
			
			if (w.timeAxis.clippedStartIndex.HasValue)
				start = (w.timeAxis.clippedStartIndex.Value) - 1;
			
			// The end index is the clipped end if one is set, else the axis end, and it is capped
			// at the display count so the scan never passes the bars shown.
			int end = (int) (w.timeAxis.GetAxisEnd());
			if (w.timeAxis.clippedEndIndex.HasValue)
				end = w.timeAxis.clippedEndIndex.Value;
			
			
			end = System.Math.Min(w.timeAxis.dataHandler.GetDisplayCount(), end);
			
			// Each set stacks one icon height above the previous one: row 0 sits on the raw bottom
			// edge, row 1 one icon height higher, and so on.
			int bottom = w.GetRawBottomEdge();
			bottom -= h * row;
			
			// Alpha 100 of 255 keeps the band see-through over the chart.
			Color myColor = new Color(color.GetRed(), color.GetGreen(), color.GetBlue(), 100);
			g.SetColor(myColor);
			// lastEnd marks the first bar of the current matching run and theStart the first
			// non-matching bar after it; each run is filled from half a bar before its first bar
			// to half a bar before the next bar. Example with start 0 and matches at bars 3 to 5:
			// the first pass stops at bar 0, fills nothing and skips ahead to bar 3; the next pass
			// runs on to bar 6 and fills from x of 2.5 to x of 5.5.
			int lastEnd = start;
			int theStart = - 1;
			for (int i = start; i <= end; i++)
			{
				while (i < end && MatchesConditionAtIndex(i))
					i++;
				theStart = i;
				if (theStart > lastEnd)
				{
					Point p1 = transform.Point(lastEnd - .5, 0);
					Point p2 = transform.Point(theStart - .5, 0);
					g.FillRect(p1.x, bottom - h, p2.x - p1.x, h);
				}
				while (i < end && !MatchesConditionAtIndex(i))
					i++;
				lastEnd = i;
			}
			// The legend tab is filled with the plot area's background colour so the name reads
			// clearly over the bands.
			g.SetColor(w.plotarea.GetGc().GetFillColor());
			Rectangle fillRect = new Rectangle(left, bottom - deleteImage.GetHeight(null), deleteImage.GetWidth(null), deleteImage.GetHeight(null));
			g.DrawImage(deleteImage, fillRect.x, fillRect.y, null);
			int x = (fillRect.x) + (deleteImage.GetWidth(null));
			
			FontMetrics f = g.GetFontMetrics();
			Rectangle r = new Rectangle(x, fillRect.y, f.StringWidth(name), f.GetMaxAscent());
			// Builds a pentagon around the name: a rectangle with a point 6 pixels to its right at
			// mid-height.
			Polygon p = new Polygon();
			p.AddPoint(r.x, r.y + r.height);
			p.AddPoint(r.x + r.width + 3, r.y + r.height);
			p.AddPoint(r.x + r.width + 6, r.y + r.height / 2);
			p.AddPoint(r.x + r.width + 3, r.y);
			p.AddPoint(r.x, r.y);
			((Graphics2D) g).Fill(p);
			g.SetColor(Study.legendColor);
			((Graphics2D) g).Draw(p);
			// Two lines run from the tab's tip to the window's right edge, along the top and
			// bottom of the name's row.
			g.DrawLine(r.x + r.width + 4, r.y, w.GetRightEdge(), r.y);
			g.DrawLine(r.x + r.width + 4, r.y + r.height, w.GetRightEdge(), r.y + r.height);
			g.SetColor(color);
			g.DrawString(name, r.x + 1, r.y + f.GetMaxAscent() - 1);
			// Stored for the hit tests; until the first draw both stay null and the tests return
			// false.
			dialogRectangle = r;
			deleteConditionRectangle = fillRect;
		}
		
		public bool LegendRectangleContains(Point p)
		{
			if (dialogRectangle != null && dialogRectangle.Contains(p))
				return true;
			else
				return false;
		}
		public bool DeleteRectangleContains(Point p)
		{
			if (deleteConditionRectangle != null && deleteConditionRectangle.Contains(p))
				return true;
			else
				return false;
		}
		/// <summary>
		/// Needs at least one condition, since the first one is preselected in the dialog, and a
		/// chart panel stored by Draw or InitializeFromSaveString.
		/// </summary>
		public void  LaunchConfigurationDialog()
		{
			ConditionSetDialog dialog = new ConditionSetDialog(chartPanel, CommandProcessor.GetNearestJFrame(chartPanel), false);
			dialog.SetConditions(this);
			dialog.SetCondition((Condition) conditions[0]);
			dialog.SetVisible(true);
		}
		
		/// <summary>
		/// Writes the tag CDS, the name and the colour, each followed by a semicolon, then every
		/// condition's own save string followed by a semicolon.
		/// </summary>
		public virtual System.String GetSaveString()
		{
			System.Text.StringBuilder buffer = new System.Text.StringBuilder("CDS;" + name + ";" + chartPanel.commandProcessor.GetColorSaveString(color) + ";");
			IIterator it = new IteratorAdapter(conditions.GetEnumerator());
			while (it.HasNext())
			{
				Condition ins0 = (Condition) it.Next();
				buffer.Append(ins0.GetSaveString() + ";");
			}
			return buffer.ToString();
		}
		
		/// <summary>
		/// Splits on caret first. The first segment is the header, read as tag (skipped), name and
		/// colour separated by semicolons. Each later caret segment builds one Condition for the
		/// given panel.
		/// </summary>
		public void  InitializeFromSaveString(ChartPanel p, System.String saveString)
		{
			this.chartPanel = p;
			StringTokenizer st = new StringTokenizer(saveString, "^");
			System.String header = st.NextToken();
			StringTokenizer stHeader = new StringTokenizer(header, ";");
			stHeader.NextToken();
			name = stHeader.NextToken();
			color = p.commandProcessor.GetColorFromSaveString(stHeader.NextToken());
			while (st.HasMoreTokens())
				AddCondition(new Condition(chartPanel, st.NextToken()));
		}
		/// <summary>
		/// True only for a single-condition set whose condition has a chart pattern on either side;
		/// an empty set throws when the first condition is read.
		/// </summary>
		public bool IsChartPatternCondition()
		{
			if (conditions.Count > 1)
				return false;
			Condition c = (Condition) conditions[0];
			if (c.measurable2 is MeasurableChartPattern)
				return true;
			else if (c.measurable1 is MeasurableChartPattern)
				return true;
			else
				return false;
		}
		/// <summary>
		/// Reads only the second measurable of the first condition; an empty set or a measurable
		/// that is not a chart pattern ends in the catch and returns null.
		/// </summary>
		public valrinex.prochart.studies.patterns.ChartPattern GetChartPattern()
		{
			try
			{
				MeasurableChartPattern m = (MeasurableChartPattern) ((Condition) conditions[0]).measurable2;
				return m.chartPattern;
			}
			catch (System.Exception)
			{
			}
			return null;
		}
		/// <summary>
		/// Holds Condition objects in insertion order; duplicates can occur, since AddCondition
		/// does not check Contains.
		/// </summary>
		internal System.Collections.ArrayList conditions = new System.Collections.ArrayList();
		internal Color color = Color.RED;
		internal System.String name = "";
		private Rectangle dialogRectangle = null;
		private Rectangle deleteConditionRectangle = null;
		private ChartPanel chartPanel = null;
	}
}
