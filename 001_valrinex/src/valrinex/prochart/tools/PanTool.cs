/*
 * Handles mouse gestures that pan and stretch the price chart's axes. A press records the current
 * axis ranges and pixel scale through CalcAxisVars, then picks a mode from where it landed.
 * Outside every chart window (the time axis) a drag narrows or widens the visible bar range. Right
 * of the plot a drag moves one end of the price axis, and inside a window it shifts both axes.
 * Paint draws a small marker just after the last bar and records its hit box, which
 * ProcessMouseMove uses to set inAdjuster; dragging that marker reserves empty bars after the
 * data, and release stores their count.
 */
namespace valrinex.prochart.tools {
using Strings = valrinex.prochart.Strings;
using Color = net.awt.Color;
using Point = net.awt.Point;
using Graphics = net.awt.Graphics;
using MouseEvent = net.awt.events.MouseEvent;
using valrinex.prochart.chart;
using valrinex.prochart.ui;

/// The pan tool allows the user to pan the price chart, either
/// horizontally or vertically. Initialize the tool by setting the chart panel.
public class PanTool : MouseActionProcessor, Paintable {
    /// <summary>
    /// Bar count of the time axis when the ranges were last recorded; a drag compares it with the
    /// current count and records the ranges again if bars were added.
    /// </summary>
    internal  double maxXAxis;

    internal StyleConstants styleConstants;

    internal ChartPanel panel = null;

    /// values to remember when the user presses on the chart
    internal double? yAxisStart = null;

    internal double? yAxisEnd = null;

    /// <summary>
    /// Index of the chart window under the press; -1 selects the time-axis mode in
    /// ProcessMousePress.
    /// </summary>
    internal int chartWindow = 0;

    /// <summary>
    /// Price units per screen pixel, set by CalcAxisVars; a drag multiplies its pixel offset by
    /// this.
    /// </summary>
    internal double yDeltaPerPixel = 0.0;

    /// <summary>
    /// First and last visible bar index when the press happened; drags work from these values, not
    /// from the previous drag event.
    /// </summary>
    internal double? xAxisStart = null;

    internal double? xAxisEnd = null;

    internal double xDeltaPerPixel = 0.0;

    /// <summary>
    /// Press position that every drag offset is measured from; prepend and append moves reset its
    /// x.
    /// </summary>
    internal Point mousePress = null;

    internal Axis yAxis = null;

    /// <summary>
    /// Set when the press lands right of the plot, so a drag moves only one end of the price axis
    /// instead of panning.
    /// </summary>
    internal bool adjustAxisBounds = false;

    /// <summary>
    /// Chooses which end of the price axis moves; it is cleared when the press is below the
    /// midpoint of the axis range.
    /// </summary>
    internal bool adjustUpperAxis = true;

    /// <summary>
    /// Set when the press is outside every chart window; drags then change the clipped bar range
    /// directly.
    /// </summary>
    internal bool adjustTimeAxis = false;

    /// <summary>
    /// Hit box of the after-bar marker, written each time it is drawn and read by ProcessMouseMove;
    /// -1 until the first paint.
    /// </summary>
    internal int adjusterLeft = -1;

    internal int adjusterRight = -1;

    internal int adjusterBase = -1;

    internal int adjusterTop = -1;

    /// <summary>
    /// True while the cursor is over the marker; drags then reserve or remove bars after the data
    /// instead of plain panning.
    /// </summary>
    internal bool inAdjuster = false;

    /// <summary>
    /// Pixel limits of the price window; drags clamp the cursor x to them, and a press beyond
    /// rightEdge counts as a press on the price axis.
    /// </summary>
    internal int rightEdge = -1;

    internal int leftEdge = -1;

    /// <summary>
    /// Fill for the area after the last bar while the marker is active; alpha 50 keeps the chart
    /// visible through it.
    /// </summary>
    private Color afterBarAdjusterColor = new Color(255, 255, 0, 50);

    public  PanTool() {
        // A configured color keeps its red, green and blue but always gets alpha 50; a value
        // starting with "after" is ignored and the default stays.
        string colorString = Strings.GetString("afterBarAdjusterColor");
        if (colorString != null && !colorString.StartsWith("after")) {
            Color tempColor = Strings.GetColor(colorString);
            afterBarAdjusterColor = new Color(tempColor.GetRed(), tempColor.GetGreen(), tempColor.GetBlue(), 50);
        }
        colorString = Strings.GetString("afterBarAdjusterVisible");
        if (colorString != null) {
            // When afterBarAdjusterVisible is false the fill becomes fully transparent, but the
            // triangle and arrows are still drawn.
            if (colorString.Equals("false")) {
                afterBarAdjusterColor = new Color(0, 0, 0, 0);
            }
        }
    }
    
    public virtual int ProcessMouseClick(MouseEvent e) {
        return MouseActionProcessor_Constants.ACTION_IGNORED;
    }

    public virtual bool IsDrawTool() {
        return false;
    }

    public virtual int ProcessMouseDrag(MouseEvent e) {
        // Without a recorded press and axis range there is nothing to measure from, so the drag is
        // ignored and 1 is returned.
        if (yAxis == null || mousePress == null || yAxisStart == null || yAxisEnd == null) return MouseActionProcessor_Constants.ACTION_COMPLETE;
        // Clamping to the window edges stops the offset from growing once the cursor leaves the
        // plot.
        int x = System.Math.Min(rightEdge, e.GetX());
        x = System.Math.Max(leftEdge, x);
        if (adjustTimeAxis == true) {
            // first a quick calculation to see if it is worth
            // our while to start scrolling the chart
            int xDelta = x - mousePress.x;
            if (xDelta == 1) xDelta = 2;
            DateTimeAxis dta = panel.innerChart.timeAxis;
            // find out what the existing setting is
            int oldStart = 0;
            if (dta.clippedStartIndex != null) oldStart = (int) dta.clippedStartIndex;
            int oldEnd = dta.dateTimeValues.Length;
            if (dta.clippedEndIndex != null) oldEnd = (int) dta.clippedEndIndex;
            // Pixels count as bars here: each pixel dragged right moves the first visible bar one
            // later while the end stays put, narrowing the range. Dragging left widens it.
            // Example: a press range of 100 to 199 with end index 200, dragged 30 pixels right,
            // gives 130 to 200.
            dta.clippedStartIndex = (int)xAxisStart + xDelta;
            dta.clippedEndIndex = oldEnd;
            // Before the first bar the start is cleared and the range grows at the end instead.
            // Example: start 10 and end 109 dragged 30 pixels left gives an end of 99 + 30 = 129.
            if (dta.clippedStartIndex < 0) {
                dta.clippedStartIndex = null;
                dta.clippedEndIndex = ((int) xAxisEnd - (int) xAxisStart) - xDelta;
            }
            // Past the last bar the end is cleared, and the start is set from the press range
            // shifted to end at the last bar, never below 0.
            if (dta.clippedEndIndex > dta.dateTimeValues.Length) {
                dta.clippedEndIndex = null;
                int newStart = (int) xAxisStart + xDelta + dta.dateTimeValues.Length - (int) xAxisEnd;
                if (newStart < 0) newStart = 0;
                dta.clippedStartIndex = newStart;
            }
            // make sure we don't compress things beyond the data limits
            int state = 0;
            int last = dta.dateTimeValues.Length;
            if (dta.clippedStartIndex != null) {
                state = (int) dta.clippedStartIndex;
            }
            if (dta.clippedEndIndex != null) {
                last = (int) dta.clippedEndIndex;
            }
            // A range under 20 bars is rejected by restoring the indices read before this event.
            if (last - state < 20) {
                dta.clippedStartIndex = oldStart;
                dta.clippedEndIndex = oldEnd;
            } else {
                PChart.Info("" + state + " " + last);
                panel.ConfigureScrollbar(state, last);
                panel.RedrawChart();
            }
            return MouseActionProcessor_Constants.ACTION_CONSUMED;
        }
        // find out how far we must move
        int yDelta = e.GetY() - mousePress.y;
        // calculate the delta
        double delta = yDeltaPerPixel * yDelta;
        // Marks the axis as panned; only the meta press in ProcessMousePress clears this again.
        yAxis.panning = true;
        // Only one end moves, and it can't come closer to the other end than a tenth of the
        // recorded range. Example: for a range of 100 to 200, a moving upper end stops at 110 and
        // a moving lower end stops at 190.
        if (adjustAxisBounds) {
            // make sure the axis doesn't get too small so that
            // the user can't get
            // the original axis back
            if (adjustUpperAxis) yAxis.SetPanningAxisEnd(System.Math.Max(yAxisEnd.Value + delta, yAxisStart.Value + (yAxisEnd.Value - yAxisStart.Value) / 10)); else yAxis.SetPanningAxisStart(System.Math.Min(yAxisStart.Value + delta, yAxisEnd.Value - (yAxisEnd.Value - yAxisStart.Value) / 10));
        } else if (!inAdjuster) {
            // Both ends move by the same delta, so the range size is kept; while over the marker
            // the price axis is left alone.
            yAxis.SetPanningAxisStart(yAxisStart.Value + delta);
            yAxis.SetPanningAxisEnd(yAxisEnd.Value + delta);
        }
        // do horizontal panning now
        bool prependRequest = false;
        bool appendRequest = false;
        // find out how far we must move
        int horizontalDelta = x - mousePress.x;
        // calculate the delta
        delta = xDeltaPerPixel * horizontalDelta;
        DateTimeAxis dateTimeAxis;
        int width;
        double xAxisStartTemp, xAxisEndTemp;
        // Drags that adjust the bounds leave the time axis untouched.
        if (!adjustAxisBounds) {
            dateTimeAxis = panel.innerChart.timeAxis;
            width = (int) (xAxisEnd - xAxisStart);
            // If bars were added since the press, the ranges and scale are recorded again first;
            // width above still comes from the old range.
            if (!(maxXAxis == dateTimeAxis.dateTimeValues.Length)) CalcAxisVars();
            // Subtracting shows earlier bars when the cursor moves right.
            xAxisStartTemp = xAxisStart.Value - delta;
            xAxisEndTemp = xAxisEnd.Value - delta;
            // Reaching the first bar pins the start at 0 and keeps the width. A rightward drag of
            // at least GetPrependMinPan pixels also requests older data.
            if (xAxisStartTemp <= 0) {
                // if this is an attempt to spread a zoomed item
                // do not allow it
                if (inAdjuster) {
                    // Over the marker the width shrinks with the drag but never below the number
                    // of trimmed closes.
                    width -= (int) System.Math.Round(delta);
                    width = System.Math.Max(width, panel.dataHandler.GetTrimmedClosePrices().Length);
                }
                if (!inAdjuster && horizontalDelta >= panel.GetPrependMinPan()) prependRequest = true;
                xAxisStartTemp = 0;
                dateTimeAxis.clippedStartIndex = 0;
                xAxisEndTemp = width;
                // End indices are written one past the last visible bar, and CalcAxisVars
                // subtracts one when it reads them back.
                dateTimeAxis.clippedEndIndex = width + 1;
            } else if (xAxisEndTemp >= maxXAxis) {
                // Reaching the last bar pins the end and places the start width bars earlier, or
                // at 0 if there are fewer bars. Over the marker, a drag of at most
                // GetPrependMinPan pixels requests more bars after the data.
                if (inAdjuster && horizontalDelta <= panel.GetPrependMinPan()) appendRequest = true;
                dateTimeAxis.clippedEndIndex = (int) maxXAxis + 1;
                if (maxXAxis - width > 0) {
                    xAxisStartTemp = (maxXAxis - width);
                    dateTimeAxis.clippedStartIndex = (int) xAxisStartTemp;
                } else {
                    dateTimeAxis.clippedStartIndex = 0;
                }
            } else {
                int closePriceCount = panel.dataHandler.GetTrimmedClosePrices().Length;
                // Over the marker the end can't move left of the last close, so the window is
                // shifted to end there.
                if (inAdjuster && xAxisEndTemp < closePriceCount) {
                    xAxisEndTemp = closePriceCount;
                    xAxisStartTemp = closePriceCount - width;
                }
                dateTimeAxis.clippedStartIndex = (int) xAxisStartTemp;
                dateTimeAxis.clippedEndIndex = (int) xAxisEndTemp + 1;
            }
            if (inAdjuster) {
                // Over the marker the end is kept at least two bars past the trimmed data by
                // shifting the whole window. Example: 100 trimmed bars give 102, so an end of 95
                // moves to 102 and the start moves 7 later.
                int barCount = panel.dataHandler.GetTrimmedDateTimeValues().Length + 2;
                if (dateTimeAxis.clippedEndIndex <= (barCount)) {
                    int difference = (int)dateTimeAxis.clippedEndIndex - barCount;
                    dateTimeAxis.clippedEndIndex = barCount;
                    dateTimeAxis.clippedStartIndex = (int) dateTimeAxis.clippedStartIndex - difference;
                }
            }
            panel.SynchronizeScrollbar();
        }
        panel.RedrawChart();
        // The press x moves to the current x, so later drags measure from here and not from the
        // original press.
        if (prependRequest) {
            panel.dataHandler.PrependRequest();
            mousePress.x = x;
        } else if (appendRequest) {
            panel.dataHandler.ExpandAfterBars();
            int closePriceCount = panel.dataHandler.GetTrimmedClosePrices().Length;
            // After bars are added, the press x becomes the pixel just after the last close, so
            // further marker drags measure from where the marker now sits.
            mousePress.x = panel.innerChart.priceWindow.GetGeometryTransform().Point(closePriceCount, 0).x;
        }
        return MouseActionProcessor_Constants.ACTION_CONSUMED;
    }

    public virtual int ProcessMouseMove(MouseEvent e) {
        Point p = e.GetPoint();
        // Strict comparisons against the hit box that Paint recorded; outside it inAdjuster is
        // cleared and 2 is returned.
        if (p.x > adjusterLeft && p.x < adjusterRight && p.y < adjusterBase && p.y > adjusterTop) {
            inAdjuster = true;
            return MouseActionProcessor_Constants.ACTION_CONSUMED;
        }
        inAdjuster = false;
        return MouseActionProcessor_Constants.ACTION_IGNORED;
    }

    /// <summary>
    /// Reads the current ranges of the pressed window's price axis and of the time axis, then
    /// derives the value of one pixel. Plot-area fractions are scaled by maxX and maxY to get
    /// pixels. Example: a price range of 100 over a plot 0.5 of a maxY of 400 gives 200 pixels and
    /// 0.5 per pixel.
    /// </summary>
    private void CalcAxisVars() {
        yAxis = panel.innerChart.GetAxisFromWindow(chartWindow);
        yAxisStart = yAxis.GetAxisStart();
        yAxisEnd = yAxis.GetAxisEnd();
        Plotarea plotarea = panel.innerChart.GetPlotareaFromWindow(chartWindow);
        double height = (plotarea.GetUrY() - plotarea.GetLlY()) * panel.innerChart.GetGlobals().maxY;
        yDeltaPerPixel = (yAxisEnd.Value - yAxisStart.Value) / height;
        DateTimeAxis dateTimeAxis = panel.innerChart.timeAxis;
        if (dateTimeAxis.clippedStartIndex == null)
                xAxisStart = 0.0; else xAxisStart = double.Parse("" + dateTimeAxis.clippedStartIndex);
        // A null end means the axis shows through the last bar, so the full count is used.
        if (dateTimeAxis.clippedEndIndex == null) {
            xAxisEnd = dateTimeAxis.dateTimeValues.Length;
        } else {
            xAxisEnd = double.Parse("" + dateTimeAxis.clippedEndIndex) - 1.0;
        }
        double width = (plotarea.GetUrX() - plotarea.GetLlX()) * panel.innerChart.GetGlobals().maxX;
        xDeltaPerPixel = (xAxisEnd.Value - xAxisStart.Value) / width;
        maxXAxis = dateTimeAxis.dateTimeValues.Length;
        rightEdge = panel.innerChart.priceWindow.GetRightEdge();
        leftEdge = panel.innerChart.priceWindow.GetLeftEdge();
    }

    public virtual int ProcessMousePress(MouseEvent e) {
        mousePress = e.GetPoint();
        chartWindow = panel.innerChart.GetWindow(e.GetPoint());
        CalcAxisVars();
        if (chartWindow == -1) {
            // determine if this is a press on the time axis
            adjustTimeAxis = true;
            return MouseActionProcessor_Constants.ACTION_CONSUMED;
        }
        // this is a press on the y axis
        if (e.GetX() > rightEdge) {
            // Right of the plot is the price axis. With the meta modifier, both ends are set to
            // negative infinity, panning is cleared and the drag is ignored.
            if (e.IsMetaDown()) {
                // this is a complete press
                // don't bother clearing anything yet so that the
                // data has to be acquired again
                yAxis.panning = false;
                yAxis.SetAxisStart(double.NegativeInfinity);
                yAxis.SetAxisEnd(double.NegativeInfinity);
                return MouseActionProcessor_Constants.ACTION_COMPLETE;
            }
            adjustAxisBounds = true;
            GeometryTransform transform = GetTransform();
            // The screen y is flipped against the panel height to find the price under the cursor;
            // below the midpoint of the recorded range, the lower end is the one adjusted.
            double y = transform.YValue(panel.GetHeight() - e.GetY());
            if (y < (yAxisEnd + yAxisStart) / 2.0) {
                adjustUpperAxis = false;
            }
        }
        return MouseActionProcessor_Constants.ACTION_CONSUMED;
    }

    public virtual int ProcessMouseRelease(MouseEvent e) {
        CalcAxisVars();
        int barCount = panel.dataHandler.GetTrimmedDateTimeValues().Length;
        // Releasing the marker with the visible end past the data stores how many extra bars were
        // reserved, rounded up, as default 7 of the command processor, then rebuilds the time
        // axis. Example: an end of 104.5 with 100 bars stores 5.
        if (inAdjuster && xAxisEnd >= barCount) {
            int difference = (int) System.Math.Ceiling(xAxisEnd.Value - barCount);
            panel.commandProcessor.SetDefault(7, "" + difference);
            panel.innerChart.timeAxis.RebuildDateTimeInformation();
            panel.SynchronizeScrollbar();
        }
        inAdjuster = false;
        adjustTimeAxis = false;
        adjustAxisBounds = false;
        adjustUpperAxis = true;
        return MouseActionProcessor_Constants.ACTION_COMPLETE;
    }

    public virtual void SetChartPanel(ChartPanel p) {
        panel = p;
        styleConstants = p.innerChart.styleConstants;
    }

    /// <summary>
    /// Builds a price-to-pixel transform for the pressed window from its plot area and both axes;
    /// returns null when either axis is absent.
    /// </summary>
    internal GeometryTransform GetTransform() {
        Axis horizontal = panel.innerChart.timeAxis;
        Axis vertical = panel.innerChart.GetAxisFromWindow(chartWindow);
        Plotarea plotarea = panel.innerChart.GetPlotareaFromWindow(chartWindow);
        if (horizontal == null || vertical == null) return null;
        return new GeometryTransform(plotarea, horizontal, vertical);
    }

    public virtual void Paint(Graphics g) {
        int closesLength = panel.dataHandler.GetTrimmedClosePrices().Length;
        Transform transform = panel.innerChart.priceWindow.GetGeometryTransform();
        // The marker x is the pixel of the bar index just after the last close, placed at the raw
        // top of the price window.
        Point p = new Point(transform.Point(closesLength, 0).x, panel.innerChart.priceWindow.GetRawTopEdge());
        // The marker is only drawn when there is room before the right edge.
        if (p.x < panel.innerChart.priceWindow.GetRightEdge()) DrawAfterBarAdjuster(g, p);
    }

    /// <summary>
    /// Draws a 10-pixel triangle pointing up with its tip at p, in the time grid color. While
    /// active it adds arrows at a quarter, half and three quarters of the window height and shades
    /// everything right of p. Example: bottom 400 and top 100 give arrows at 325, 250 and 175.
    /// </summary>
    private void DrawAfterBarAdjuster(Graphics g, Point p) {
        int[] xPoints = new int[3];
        int[] yPoints = new int[3];
        xPoints[0] = p.x;
        yPoints[0] = p.y;
        xPoints[1] = p.x + 5;
        yPoints[1] = p.y + 4;
        xPoints[2] = p.x - 5;
        yPoints[2] = p.y + 4;
        Color gridColor = panel.innerChart.timeAxis.GetGridGc().GetLineColor();
        g.SetColor(gridColor);
        g.FillPolygon(xPoints, yPoints, 3);
        int top, bottom;
        if (inAdjuster) {
            top = panel.innerChart.priceWindow.GetTopEdge();
            bottom = panel.innerChart.priceWindow.GetBottomEdge();
            Gc gc = panel.innerChart.priceWindow.plotarea.GetGc();
            gc.SetLineWidth(2);
            gc.SetLineColor(gridColor);
            for (int i = 1; i < 4; i++) {
                int y = bottom + i * (top - bottom) / 4;
                gc.DrawLine(g, p.x, y, p.x + 5, y + 3);
                gc.DrawLine(g, p.x, y, p.x + 5, y - 3);
                gc.DrawLine(g, p.x, y, p.x + 10, y);
                gc.DrawLine(g, p.x, y - 6, p.x, y + 6);
            }
        }
        // prepend and append mouse areas
        adjusterLeft = p.x - 5;
        adjusterRight = p.x + 5;
        adjusterBase = p.y + 8;
        adjusterTop = p.y;
        if (inAdjuster) {
            bottom = panel.innerChart.priceWindow.GetRawBottomEdge();
            int right = panel.innerChart.priceWindow.GetRightEdge();
            g.SetColor(this.afterBarAdjusterColor);
            g.FillRect(p.x, p.y, right - p.x, bottom - p.y);
        }
    }
}
}
