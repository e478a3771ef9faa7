/*
 * Zooms the time axis to a box drawn between two mouse presses. The first press records the start
 * point and registers the tool as the panel's paintable, and moves then store the pointer. Paint
 * redraws the buffered chart and lays a translucent rectangle from the start x to the clamped
 * pointer x over every plot area. The second press zooms the axis to the pixel range between the
 * two presses, marks the panel as zoomed and ends the painting. When a GUI connector is present,
 * its scrollbar is then updated with the total count and the clipped start and end indexes.
 */
using System;
using net.awt;

using valrinex.prochart.chart;

namespace valrinex.prochart.tools
{
	/// <summary> Mouse processor that zooms the chart to the range between two mouse presses. </summary>
    public class Zoomer : MouseActionProcessor, Paintable
    {
        internal ChartPanel panel; // the associated ChartPanel
		internal FinanceChart chart; // the associated FinanceChart		
		/// <summary>
		/// Null until the first press; its presence decides whether a press starts or finishes the
		/// zoom.
		/// </summary>
		internal Point firstMousePress = null; // the initial press point
		internal Point endPoint = null; // the ending component press point
		/// <summary>
		/// Last pointer position, read by Paint; DoZoomBox clamps its x in place.
		/// </summary>
		internal Point mouseMovePoint;
		/// <summary>
		/// Kept at the panel's size and recreated in DoZoomBox whenever either dimension differs.
		/// </summary>
		internal Image zoomBuffer = null; // component image indicating an area to zoom
		/// <summary>
		/// Set to the point last used for the box.
		/// </summary>
		internal Point lastHairlineEnd; // the previous hairline cursor location
		internal Point lastHairlineStart; // the previous hairlinecursor location
		
		// explicitly dictate ignored method calls to the driving many-method event handler
		/// <returns>whether this mouse action processor is a drawing tool.</returns> 
		public virtual bool IsDrawTool()
		{
			return false;
		}
		
		/// <param name="e">the MouseEvent that dictates the nature of the mouse processing.</param>
		/// <returns>whether the mouse actions were processed as a zoom.</returns> 
		public virtual int ProcessMouseClick(net.awt.events.MouseEvent e)
		{
			return MouseActionProcessor_Constants.UNPROCESSED;
		}
		
		/// <param name="e">the MouseEvent that dictates the nature of the mouse processing.</param>
		/// <returns>whether the mouse actions were processed as a zoom.</returns> 
		public virtual int ProcessMouseDrag(net.awt.events.MouseEvent e)
		{
			return MouseActionProcessor_Constants.UNPROCESSED;
		}
		
		/// <param name="e">the MouseEvent that dictates the nature of the mouse processing.</param>
		/// <returns>whether the mouse actions were processed as a zoom.</returns> 
		public virtual int ProcessMouseMove(net.awt.events.MouseEvent e)
		{
			// Moves are ignored until a zoom has started.
			if(firstMousePress == null)
				return MouseActionProcessor_Constants.UNPROCESSED;
			mouseMovePoint = e.GetPoint();
			return MouseActionProcessor_Constants.PROCESSED_CONSUME;
		}
		
		/// <param name="e">the MouseEvent that dictates the nature of the mouse processing.</param>
		/// <returns>whether the mouse actions were processed as a zoom.</returns> 
		public virtual int ProcessMousePress(net.awt.events.MouseEvent e)
		{
			if(firstMousePress == null)
			{
				firstMousePress = e.GetPoint();
				// Registering as paintable makes the panel call Paint while the box is being
				// sized.
				panel.SetPaintable(this);
				return MouseActionProcessor_Constants.PROCESSED_CONSUME;
			}
			// The second press performs the zoom, and the tool then gives up painting and reports
			// itself done.
			ZoomToMouse(e.GetPoint());
			panel.SetPaintable(null);
            return MouseActionProcessor_Constants.PROCESSED_TOOLDONE;
		}
		
		/// <param name="e">the MouseEvent that dictates the nature of the mouse processing.</param>
		/// <returns>whether the mouse actions were processed as a zoom.</returns> 
		public virtual int ProcessMouseRelease(net.awt.events.MouseEvent e)
		{
			return MouseActionProcessor_Constants.UNPROCESSED;
		}
		
		/// <param name="p">the ChartPanel to perform zooming on.</param>
		public virtual void  SetChartPanel(ChartPanel p)
		{
			panel = p;
			chart = p.innerChart;
		}
		
		/// <param name="g">the graphics object to draw on.</param> 
		public virtual void  Paint(net.awt.Graphics g)
		{
			DoZoomBox(g, mouseMovePoint);
		}
		
		/// <param name="g">the graphics object to repaint with.</param> 
		/// <param name="p">the current point of the mouse.</param> 
		private void  DoZoomBox(Graphics g, Point p)
		{
			// Before the first move there is no pointer position, so no box is drawn.
			if(p == null)
				return ;
            if (zoomBuffer == null ||
                zoomBuffer.GetWidth(null) != panel.GetSize().width ||
                zoomBuffer.GetHeight(null) != panel.GetSize().height)
            {
                zoomBuffer = panel.CreateImage(panel.GetSize().width, panel.GetSize().height);
            }
			// Clamping writes into the stored point itself, so the box never extends past the
			// chart's left or right edge.
			if(p.x > chart.GetRightEdge()){
				p.x = chart.GetRightEdge();
			}
			else if(p.x < chart.GetLeftEdge()){
				p.x = chart.GetLeftEdge();
			}			
			// Drawing the buffered chart first erases the box from the previous paint.
			g.DrawImage(panel.imageBuffer, 0, 0, null);

			// Alpha 100 out of 255 keeps the chart visible through the box.
			Color opaqueBlue = new Color(120, 120, 200, 100);			
			g.SetColor(opaqueBlue);
			int[] topEdges = this.chart.GetTopEdges();
			int[] bottomEdges = this.chart.GetBottomEdges();
			// Top and bottom edges are read as parallel arrays, one pair per plot area. Example: a
			// start x of 100 and a pointer at 60 fill x 60 to 100, 40 wide, inside each area.
			for (int i = 0; i < topEdges.Length; i++)
            {
				g.FillRect(
                    Math.Min(firstMousePress.x, p.x), 
					topEdges[i],
                    Math.Abs(p.x - firstMousePress.x), 
					(bottomEdges[i] - topEdges[i]));
            }
			
			lastHairlineEnd = p;
		}
		
		/// <summary> Zooms in to the x-values between the start point and stop point given. </summary>
		/// <param name="p">the stop point for zooming.</param>
		/// @modifies this.chart
		/// @modifies this.panel, if the user has a connector
		private void  ZoomToMouse(Point p)
		{
			if(firstMousePress == null)
				return ;
			panel.isZoomed = true;
			// Both edges are clamped here; ZoomAxisTo gets the smaller and larger x, so
			// the box can be drawn in either direction.
			if(p.x > this.chart.GetRightEdge())
            {
				p.x = this.chart.GetRightEdge();
			}
			else if(p.x < this.chart.GetLeftEdge())
			{
				p.x = this.chart.GetLeftEdge();
			}
			int startX = Math.Max(firstMousePress.x, this.chart.GetLeftEdge());
			chart.ZoomAxisTo(Math.Min(p.x, startX), Math.Max(p.x, startX));
			panel.Repaint();
			if(panel.GetGUIConnector() != null)
			{
				int start = 0;
				// The default end and the total count use the display count plus the after-bars,
				// or the full time-axis length when the chart type is not below 8.
				int end = panel.dataHandler.GetDisplayCount() + panel.commandProcessor.GetAfterBars();
                if (!(this.chart.GetChartType() < FinanceChart.POINT_FIGURE))
                {
                    end = this.chart.timeAxis.dateTimeValues.Length;
                }
				// Clipped indexes from the time axis override the defaults when present. Example:
				// display count 200, after-bars 10 and clipped indexes 50 and 120 produce
				// ConfigureScrollbar(210, 50, 120).
				if(this.chart.timeAxis.clippedStartIndex!=null)
					start = this.chart.timeAxis.clippedStartIndex.Value;
				if(this.chart.timeAxis.clippedEndIndex!=null)
					end = this.chart.timeAxis.clippedEndIndex.Value;
				
				int count = panel.dataHandler.GetDisplayCount() + panel.commandProcessor.GetAfterBars();
				if(!(this.chart.GetChartType() < FinanceChart.POINT_FIGURE))
				{
					count = this.chart.timeAxis.dateTimeValues.Length;
				}
				panel.GetGUIConnector().ConfigureScrollbar(count, start, end);
			}
		}
	}
}
