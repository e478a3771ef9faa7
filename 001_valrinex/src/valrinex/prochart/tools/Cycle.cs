/*
 * Draws a repeating vertical-line cycle across every visible chart window. The lines are spaced by
 * the bar distance between two stored timestamps and repeat both back and forward from the first
 * one. Placement takes two mouse presses: the first starts an XOR hairline preview through Paint,
 * and the second turns both pixel x positions into data timestamps and hands the tool to the
 * chart. Draw rebuilds displayList with the pixel x of each line, and Contains and StartMove rely
 * on that list from the last Draw. GetConfiguration and UpdateConfiguration carry the settings,
 * and GetSaveString writes them as one semicolon-separated record.
 */
namespace valrinex.prochart.tools {
    using System;
    using System.Collections;
    using System.Linq;
    using System.Text;
    using ILOG.J2CsMapping.Collections;
    using ILOG.J2CsMapping.Text;
    using ILOG.J2CsMapping.Util;
    using valrinex.prochart;
    using valrinex.prochart.chart;
    using net.awt;
    using net.awt.events;

    public class Cycle : valrinex.prochart.tools.MouseActionProcessor, valrinex.prochart.Saveable, valrinex.prochart.Paintable, valrinex.prochart.Pickable, valrinex.prochart.tools.Configurable, valrinex.prochart.Moveable {
        internal net.awt.Color color;
        internal string defaultDescription = valrinex.prochart.Strings.GetString("Cycle.defaultDescription");
        public int lineWidth = 1;
        internal int lineStyle = Trendline.LINE;
        internal valrinex.prochart.ChartPanel panel;
        internal valrinex.prochart.chart.FinanceChart chart;
        /// <summary>
        /// Timestamps of the two chosen bars; their bar distance sets the cycle length, and line
        /// positions are counted from anchorBar.
        /// </summary>
        internal System.Nullable<System.DateTime> anchorBar;
        internal System.Nullable<System.DateTime> offsetBar;
        /// <summary>
        /// Pixel x of every line drawn by the last Draw; null until the first Draw, so Contains
        /// reports no hit before then.
        /// </summary>
        internal System.Collections.ArrayList displayList = null;
        /// <summary>
        /// Pixel point of the first placing press; null means placement has not begun, and Paint
        /// and AddToChart do nothing until it is set.
        /// </summary>
        internal net.awt.Point firstMousePress = null;
        internal net.awt.Point mouseMovePoint;
        public int colorIndex = 0;
        /// <summary>
        /// True while the tool is open for editing or being dragged; Paint then shows highlight
        /// markers instead of the placement hairlines.
        /// </summary>
        internal bool isMoving = false;
        public Cycle() {
        }
        public Cycle(System.Nullable<System.DateTime> anchorBar_0, System.Nullable<System.DateTime> offsetBar_1, int lineStyle_2, net.awt.Color color_3, valrinex.prochart.ChartPanel panel_4) {
            this.anchorBar = anchorBar_0;
            this.offsetBar = offsetBar_1;
            this.color = color_3;
            this.lineStyle = lineStyle_2;
            this.chart = panel_4.innerChart;
            this.panel = panel_4;
        }
        public virtual void SetChartPanel(valrinex.prochart.ChartPanel p) {
            this.panel = p;
            this.chart = p.innerChart;
        }
        public virtual bool IsDrawTool() {
            return true;
        }
        public virtual void Draw(net.awt.Graphics g) {
            this.Draw(g, false);
        }
        public void Draw(net.awt.Graphics g, bool highlight) {
            // A fresh list is assigned before the early return, so a cycle too short to draw
            // leaves an empty list and cannot be picked.
            this.displayList = new System.Collections.ArrayList();
            System.Collections.ArrayList locations = this.displayList;
            int anchorIndex = this.chart.GetIndexForTime(this.anchorBar);
            int lineTime = anchorIndex;
            int offsetIndex = this.chart.GetIndexForTime(this.offsetBar);
            // Cycle length in bars: an anchor at bar 50 and an offset at bar 30 give 20, whichever
            // order they come in.
            int separation = System.Math.Abs(lineTime - offsetIndex);
            // Cycles shorter than 10 bars are not drawn at all.
            if (separation < 10) {
                return;
            }
            valrinex.prochart.chart.Transform window = new valrinex.prochart.chart.GeometryTransform(this.chart.priceWindow.plotarea, this.chart.timeAxis, this.chart.GetPriceAxis());
            // Walks back from the anchor itself: with anchor 50 and separation 20 it adds bars 50,
            // 30 and 10, and stops before reaching 0 or any negative index.
            while (lineTime > 0) {
                // Only the x of the transformed point is used, so the price passed in has no
                // effect.
                locations.Add((int ?)window.Point(lineTime, 0d).x);
                lineTime -= separation;
            }
            int end = ((int)(this.chart.timeAxis.GetAxisEnd()));
            // Walks forward starting one cycle after the anchor, so the anchor is not added twice;
            // with the numbers above this adds 70, 90 and so on while below the time axis end.
            lineTime = anchorIndex + separation;
            while (lineTime < end) {
                locations.Add((int ?)window.Point(lineTime, 0d).x);
                lineTime += separation;
            }
            // The same x list is drawn into each visible window, so the lines run through every
            // pane.
            ILOG.J2CsMapping.Collections.IIterator cw_itor = new ILOG.J2CsMapping.Collections.IteratorAdapter(this.chart.GetVisibleChartWindows().GetEnumerator());
            while (cw_itor.HasNext()) {
                valrinex.prochart.chart.ChartWindow cw = (valrinex.prochart.chart.ChartWindow)cw_itor.Next();
                this.DrawOnPlotarea(g, locations, cw.plotarea, highlight);
            }
        }
        protected internal void DrawOnPlotarea(net.awt.Graphics g, System.Collections.ArrayList locations, valrinex.prochart.chart.Plotarea plotarea, bool highlight) {
            // Plotarea edges are fractions of the total height; they are scaled by MaxY and then
            // flipped because screen y grows downward. With MaxY 600, an upper fraction of 0.9 and
            // a lower one of 0.5, top becomes 60 and bottom 300.
            int top = ((int)(this.chart.GetGlobals().GetMaxY() * plotarea.GetUrY()));
            int bottom = ((int)(this.chart.GetGlobals().GetMaxY() * plotarea.GetLlY()));
            top = this.chart.GetGlobals().GetMaxY() - top;
            bottom = this.chart.GetGlobals().GetMaxY() - bottom;
            g.SetColor(this.color);
            ILOG.J2CsMapping.Collections.IIterator loc_it = new ILOG.J2CsMapping.Collections.IteratorAdapter(locations.GetEnumerator());
            while (loc_it.HasNext()) {
                int loc = ((int ?)loc_it.Next()).Value;
                // Highlighting replaces each line with three markers at top, middle and bottom;
                // with top 60 and bottom 300 the middle marker sits at 300 + (60 - 300) / 2 = 180.
                if (highlight) {
                    valrinex.prochart.ChartPanel.DrawMarker(g, new net.awt.Point(loc, top));
                    valrinex.prochart.ChartPanel.DrawMarker(g, new net.awt.Point(loc, bottom + (top - bottom) / 2));
                    valrinex.prochart.ChartPanel.DrawMarker(g, new net.awt.Point(loc, bottom));
                }
                else {
                    // Style 4 draws dashed and style 3 dotted through the Trendline helpers; any
                    // other value draws a solid line with a butt-capped stroke of lineWidth.
                    if (this.lineStyle == Trendline.DASH) {
                        valrinex.prochart.tools.Trendline.DrawDashedLine(g, this.lineWidth, loc, top, loc, bottom);
                    }
                    else if (this.lineStyle == Trendline.DOT) {
                        valrinex.prochart.tools.Trendline.DrawDottedLine(g, this.lineWidth, loc, top, loc, bottom);
                    }
                    else {
                        net.awt.Stroke stroke = new net.awt.BasicStroke(this.lineWidth, net.awt.BasicStroke.CAP_BUTT, net.awt.BasicStroke.JOIN_MITER, 10f, null, 0f);
                        ((net.awt.Graphics2D)g).SetStroke(stroke);
                        g.DrawLine(loc, top, loc, bottom);
                    }
                }
            }
        }
        public virtual string GetSaveString() {
            // Times are written only to the minute, so seconds in either timestamp are not kept in
            // the saved record.
            ILOG.J2CsMapping.Text.SimpleDateFormat format = new ILOG.J2CsMapping.Text.SimpleDateFormat("yyyy MMdd HH:mm");
            string cs = format.Format(this.anchorBar);
            string cr = format.Format(this.offsetBar);
            // The record is CYD, line style, colour, anchor time, offset time and line width,
            // joined with semicolons.
            return "CYD;" + this.lineStyle + ";" + valrinex.prochart.CommandProcessor.GetColorString(this.color) + ";" + cs + ";" + cr + ";" + this.lineWidth;
        }
        public virtual int ProcessMouseRelease(net.awt.events.MouseEvent e) {
            return MouseActionProcessor_Constants.ACTION_IGNORED;
        }
        public virtual int ProcessMouseClick(net.awt.events.MouseEvent e) {
            return MouseActionProcessor_Constants.ACTION_IGNORED;
        }
        public virtual int ProcessMouseDrag(net.awt.events.MouseEvent e) {
            return MouseActionProcessor_Constants.ACTION_IGNORED;
        }
        /// <summary>
        /// Every move re-registers this tool as the panel's paintable. Once the first press is
        /// recorded, the move point is stored for the second hairline and 0 is returned; otherwise
        /// 2 is returned.
        /// </summary>
        public virtual int ProcessMouseMove(net.awt.events.MouseEvent e) {
            this.panel.SetPaintable(this);
            if (this.firstMousePress != null) {
                this.mouseMovePoint = e.GetPoint();
                return MouseActionProcessor_Constants.ACTION_CONSUMED;
            }
            else {
                return MouseActionProcessor_Constants.ACTION_IGNORED;
            }
        }
        /// <summary>
        /// The first press records the start and returns 0; the second press adds the cycle using
        /// only its x coordinate, clears the panel's paintable and returns 1.
        /// </summary>
        public virtual int ProcessMousePress(net.awt.events.MouseEvent e) {
            if (this.firstMousePress == null) {
                this.panel.SetPaintable(this);
                this.firstMousePress = e.GetPoint();
                return MouseActionProcessor_Constants.ACTION_CONSUMED;
            }
            else {
                this.AddToChart(e.GetX());
                this.panel.SetPaintable(null);
                return MouseActionProcessor_Constants.ACTION_COMPLETE;
            }
        }
        private void AddToChart(int where) {
            if (this.firstMousePress == null) {
                return;
            }
            // Both pixel x values are resolved to the datum under them. Their X values, multiplied
            // by 10000 into DateTime ticks, become the two timestamps, so X counts milliseconds.
            valrinex.prochart.chart.Datum first = this.chart.DatumAtLocation(this.firstMousePress.x);
            valrinex.prochart.chart.Datum second = this.chart.DatumAtLocation(where);
            this.anchorBar = new System.Nullable<System.DateTime>(new System.DateTime(((long)first.GetX()) * 10000L));
            this.offsetBar = new System.Nullable<System.DateTime>(new System.DateTime(((long)second.GetX()) * 10000L));
            // A newly placed cycle always starts dark grey, whatever colour it had before.
            this.color = net.awt.Color.darkGray;
            this.chart.AddCycle(this);
        }
        public virtual void Paint(net.awt.Graphics g) {
            if (this.firstMousePress == null) {
                return;
            }
            if (this.isMoving) {
                this.Highlight(g);
            }
            else {
                // Before placement is complete, two hairlines show the first press and the current
                // mouse x.
                this.DoVerticalHairline(g, this.firstMousePress);
                this.DoVerticalHairline(g, this.mouseMovePoint);
            }
        }
        private void DoVerticalHairline(net.awt.Graphics g, net.awt.Point p) {
            if (this.chart == null || p == null) {
                return;
            }
            // The clamp writes into the Point passed in, so the stored press or move point itself
            // is changed.
            if (p.x > this.chart.GetRightEdge()) {
                p.x = this.chart.GetRightEdge();
            }
            g.SetColor(this.panel.xorColor);
            System.Int32[] topEdges = this.chart.GetTopEdges();
            System.Int32[] bottomEdges = this.chart.GetBottomEdges();
            // One hairline segment is drawn per chart window, from its top edge to its bottom
            // edge.
            for (int i = 0; i < topEdges.Length; i++) {
                g.DrawLine(p.x, topEdges[i], p.x, bottomEdges[i]);
            }
        }
        public virtual bool Contains(net.awt.Point p) {
            if (this.displayList == null) {
                return false;
            }
            ILOG.J2CsMapping.Collections.IIterator lines_it = new ILOG.J2CsMapping.Collections.IteratorAdapter(this.displayList.GetEnumerator());
            while (lines_it.HasNext()) {
                int x = ((int ?)lines_it.Next()).Value;
                // A hit is any point closer than 10 pixels horizontally to a drawn line; y is
                // ignored.
                if (System.Math.Abs(p.x - x) < 10) {
                    return true;
                }
            }
            return false;
        }
        public virtual string GetDescription() {
            return this.defaultDescription;
        }
        public virtual void Highlight(net.awt.Graphics g) {
            this.Draw(g, true);
        }
        public virtual void SetWindow(int id) {
        }
        public virtual valrinex.prochart.tools.ToolConfiguration GetConfiguration() {
            valrinex.prochart.tools.ToolConfiguration tc = new valrinex.prochart.tools.ToolConfiguration();
            tc.commandProcessor = this.panel.commandProcessor;
            tc.AddItem(valrinex.prochart.Strings.GetString("Cycle.anchorOne"), this.anchorBar);
            tc.AddItem(valrinex.prochart.Strings.GetString("Cycle.anchorTwo"), this.offsetBar);
            tc.AddItem(valrinex.prochart.Strings.GetString("Cycle.color"), this.color);
            tc.AddItem(valrinex.prochart.Strings.GetString("Cycle.lineStyle"), (int ?)this.lineStyle);
            // Line width is wrapped in LineWidth here and unwrapped with IntValue in
            // UpdateConfiguration; the item names must match the keys read there.
            tc.AddItem(valrinex.prochart.Strings.GetString("Cycle.lineWidth"), new valrinex.prochart.tools.LineWidth(this.lineWidth));
            return tc;
        }
        public virtual void UpdateConfiguration(valrinex.prochart.tools.ToolConfiguration tc) {
            this.anchorBar = ((System.Nullable<System.DateTime>)tc.GetValue(valrinex.prochart.Strings.GetString("Cycle.anchorOne")));
            this.offsetBar = ((System.Nullable<System.DateTime>)tc.GetValue(valrinex.prochart.Strings.GetString("Cycle.anchorTwo")));
            this.color = ((net.awt.Color)tc.GetValue(valrinex.prochart.Strings.GetString("Cycle.color")));
            this.lineStyle = ((int ?)tc.GetValue(valrinex.prochart.Strings.GetString("Cycle.lineStyle"))).Value;
            this.lineWidth = ((valrinex.prochart.tools.LineWidth)tc.GetValue(valrinex.prochart.Strings.GetString("Cycle.lineWidth"))).IntValue();
        }
        /// <summary>
        /// Move has already updated the timestamps, so finishing only tells the GUI connector, if
        /// there is one, that the item moved.
        /// </summary>
        public virtual void FinishMove(net.awt.Point from, net.awt.Point to) {
            if (this.panel.GetGUIConnector() != null) {
                this.panel.GetGUIConnector().MoveDrawItem(this);
            }
        }
        public virtual bool IsOpenForEditing() {
            return this.isMoving;
        }
        /// <summary>
        /// Moves the anchor to the bar under the drop point in window 1 and keeps the cycle length
        /// in time. An anchor of 10:00 and an offset of 10:30 differ by 1,800,000 ms, so a drop at
        /// 11:00 puts the offset at 11:30. The from point is not used.
        /// </summary>
        public virtual void Move(net.awt.Point from, net.awt.Point to) {
            System.Nullable<System.DateTime> where = this.panel.DatumForPoint(to, 1).GetTimestamp();
            long delta = (this.offsetBar.Value.Ticks / 10000L) - (this.anchorBar.Value.Ticks / 10000L);
            this.anchorBar = where;
            this.offsetBar = new System.Nullable<System.DateTime>(new System.DateTime((((where.Value.Ticks / 10000L) + delta) * 10000L)));
            this.panel.RedrawChart();
        }
        public virtual void SetOpenForEditing(bool open) {
            if (open) {
                this.isMoving = true;
                // Without a panel, the one reachable through the time axis data handler is used.
                if (this.panel == null) {
                    this.panel = this.chart.timeAxis.dataHandler.panel;
                }
                if (this.panel != null) {
                    this.panel.SetPaintable(this);
                    this.panel.Repaint();
                }
            }
            else {
                this.isMoving = false;
                this.panel.SetPaintable(null);
                this.panel.Repaint();
            }
        }
        public virtual bool StartMove(net.awt.Point start) {
            if (this.panel == null) {
                this.panel = this.chart.timeAxis.dataHandler.panel;
            }
            // Picking uses the line positions from the last Draw; a miss clears the paintable and
            // ends editing.
            if (!this.Contains(start)) {
                if (this.panel != null) {
                    this.panel.SetPaintable(null);
                    this.panel.Repaint();
                }
                this.isMoving = false;
                return false;
            }
            else {
                this.isMoving = true;
                if (this.panel == null) {
                    this.panel = this.chart.timeAxis.dataHandler.panel;
                }
                if (this.panel != null) {
                    this.panel.SetPaintable(this);
                    this.panel.Repaint();
                }
                return true;
            }
        }
    }
}
