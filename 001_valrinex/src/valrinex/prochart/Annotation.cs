/*
 * Base class for chart annotations that act both as pickable objects and as mouse processors. A
 * subclass supplies the identity, description text, drawing, hit test, highlight and dialog. The
 * base keeps the anchor datum of time and price, the window index and the panel and chart pair. It
 * turns the datum into pixels by mapping the time to a bar index and passing the index and price
 * through the window's geometry transform. AddToChart registers the annotation and redraws; Remove
 * flags it so Draw skips it, then deletes it and redraws. A press or click inside the annotation
 * is consumed, and a release inside opens the dialog and ends the tool.
 */
using System;
using net.awt;
using valrinex.prochart.chart;
using valrinex.prochart.tools;

namespace valrinex.prochart
{
	/// <summary> <para>An abstract class representing any chart annotation. </para>
	/// </summary>
    public abstract class Annotation : Pickable, MouseActionProcessor, HasDialog
    {
        /// <summary>As positioned in plot, in data-object coordinates.</summary>
		protected internal Datum m_datum = null;
		
		/// <summary>The window/plotarea in which it is displayed.</summary>
		protected internal int m_window = 1; 
		
		/// <summary>The chart panel this belongs to.</summary>
		protected internal ChartPanel m_chart = null;
		
		/// <summary>The chart this belongs to.</summary>
		protected internal FinanceChart m_innerChart = null;
		
		/// <summary>A descriptive name for this object.</summary>
		protected internal string m_description = "";
		
		/// <summary>Set to true when removed, otherwise false.</summary>
		protected internal bool m_removed = false;
		
		/// <returns>A value that uniquely determines this annotation's identity.</returns>
		public abstract long  GetID();
		
		/// <param name="o">The object to compare with this <param>DrawObject</param>.</param>
		/// <returns>True if the given object is equal to this object, false if otherwise.</returns> 
		public abstract override bool  Equals(System.Object o);
		
		/// <summary>
		/// Must agree with Equals: annotations that are equal need equal hash codes.
		/// </summary>
		public abstract override int  GetHashCode();
		
		/// <returns>a String describing this object.</returns>
		protected internal abstract string GenerateDescription();
		
		/// <summary>Paints the annotation on the given graphics object.</summary>
		/// <param name="g">the graphics object to paint with.</param> 
		protected internal abstract void  DoDraw(Graphics2D g);
		
		/// <summary>Launch any input-modifying dialogs associated with this object. Default implementation must be overriden.</summary>
		public abstract void  LaunchConfigurationDialog();

        /// <summary>
        /// The hit test behind the click, press and release handlers.
        /// </summary>
        public abstract bool Contains(Point p); 

        /// <summary>Highlights the annotation.</summary>
		/// <param name="g">the graphics object to highlight with.</param> 
		public abstract void  Highlight(Graphics g);
		
		/// <summary> Constructs a default annotation at the given time/value. </summary>
		/// <param name="timeStamp">the point, in time, at which to construct the annotation.</param>
		/// <param name="price">the point, in value, at which to construct the annotation.</param>
		/// <param name="p">the panel this annotation will be displayed in.</param>
		public Annotation(long timeStamp, double price, ChartPanel p)
		{
			// The time stamp is stored as given; GetAnchorIndex later reads it as milliseconds.
			m_datum = new Datum(timeStamp, price, null);
			m_chart = p;
			m_innerChart = p.innerChart;
		}
		
		/// <summary> Adds this annotation to the chart and redraws it. </summary>
		public void  AddToChart()
		{
			// The annotation always goes to the price window's list, whatever m_window holds.
			m_innerChart.priceWindow.AddAnnotation(this);
			m_chart.AddUserToolAction(this);
			m_chart.RedrawChart();
		}
		
		/// <summary> Draws the annotation in the given graphics object. </summary>
		/// <param name="g">graphics object for drawing</param>
		public void  Draw(Graphics g)
		{
			if(m_removed == false)
			{
				// The cast requires a Graphics2D and throws InvalidCastException for any other
				// Graphics.
				DoDraw((Graphics2D) g);
			}
		}
		
		/// <summary>Removes the annotation completely from the chart.</summary>
		public void  Remove()
		{
			// The flag is set before deletion, so any redraw that still reaches this object skips
			// it.
			m_removed = true;
			m_innerChart.DeleteDrawObject(this);
			m_chart.RedrawChart();
		}
		
		/// <summary> Method for associating an annotation with a certain window/plotarea. </summary>
		/// <param name="id">the window ID for this object.</param>
		public virtual void  SetWindow(int id)
		{
			m_window = id;
		}
		
		/// <returns>This object's descriptive name.</returns> 
		public string GetDescription()
		{
			// The description is generated on first request and cached; setting it back to null or
			// an empty string forces regeneration.
			if(m_description == null || m_description.Equals(""))
			{
				m_description = GenerateDescription();
			}
			return m_description;
		}
		
		public virtual int  ProcessMouseClick(net.awt.events.MouseEvent e)
		{
			// A click or press inside is consumed but does nothing else; only a release inside
			// acts.
			if(Contains(e.GetPoint()))
			{
				return MouseActionProcessor_Constants.PROCESSED_CONSUME;
			}
			else
			{
				return MouseActionProcessor_Constants.UNPROCESSED;
			}
		}
		
		public virtual int  ProcessMouseDrag(net.awt.events.MouseEvent e)
		{
			return MouseActionProcessor_Constants.UNPROCESSED;
		}
		
		public virtual int  ProcessMouseMove(net.awt.events.MouseEvent e)
		{
			return MouseActionProcessor_Constants.UNPROCESSED;
		}
		
		public virtual int  ProcessMousePress(net.awt.events.MouseEvent e)
		{
			if(Contains(e.GetPoint()))
			{
				return MouseActionProcessor_Constants.PROCESSED_CONSUME;
			}
			else
			{
				return MouseActionProcessor_Constants.UNPROCESSED;
			}
		}
		
		public virtual int  ProcessMouseRelease(net.awt.events.MouseEvent e)
		{
			if(Contains(e.GetPoint()))
			{
				// A release inside opens the subclass dialog and ends the tool.
				LaunchConfigurationDialog();
                return MouseActionProcessor_Constants.PROCESSED_TOOLDONE;
			}
			else
			{
				return MouseActionProcessor_Constants.UNPROCESSED;
			}
		}
		
		/// <returns>false, since this object is NOT a drawing tool.</returns>
		public bool IsDrawTool()
		{
			return false;
		}
		
		/// <param name="p">the parent of this mouse action processor.</param>
		public void SetChartPanel(ChartPanel p)
		{
			m_chart = p;
			m_innerChart = p.innerChart;
		}
		
		/// <returns>the transform of the window this annotation is in.</returns> 
		public GeometryTransform GetTransform()
		{
			// The window index picks a chart window, whose geometry transform maps an index and
			// price to pixels.
			return m_innerChart.GetWindow(this.m_window).GetGeometryTransform();
		}
		
		/// <returns>the index, in data elements, of the chart's X value.</returns>
		protected internal int GetAnchorIndex()
		{
			// X holds milliseconds, and multiplying by 10000 gives DateTime ticks: 63000000000000
			// becomes 630000000000000000. The index found for that time is reduced by one.
			return m_innerChart.GetIndexForTime(new DateTime((long)this.m_datum.GetX()*10000L)) - 1;
		}
		
		protected internal Point GetAnchorLocation()
		{
			GeometryTransform xfm = GetTransform();
			return xfm.Point(GetAnchorIndex(), this.m_datum.GetY());
		}
		
		protected internal Point GetRightEdge()
		{
			Point p = this.GetAnchorLocation();
			// The anchor's height is kept and x is moved to the window's right edge; GetLeftEdge
			// does the same for the left edge.
			p.x = m_innerChart.GetWindow(m_window).GetRightEdge();
			return p;
		}
		
		protected internal Point GetLeftEdge()
		{
			Point p = this.GetAnchorLocation();
			p.x = m_innerChart.GetWindow(m_window).GetLeftEdge();
			return p;
		}
    }	
}
