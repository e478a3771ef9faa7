/*
 * Draws speed lines: four trendlines run from the earlier of two price points to the later bar, at
 * the full, one-third, half and two-thirds price move. Two assisted mouse presses place the tool,
 * and DoTrendHairline previews the four lines in XOR colour between them. AddToChart then builds
 * the Trendline list and registers the tool in the window of the first press. After placement,
 * anchorPointOne and anchorPointTwo hold the pixel positions of the two data points. StartMove,
 * Move, Paint and FinishMove use them, plus pixel deltas, to drag one anchor or the whole tool and
 * rebuild the lines from the new data, while GetSaveString writes a semicolon-separated record.
 */
namespace valrinex.prochart.tools {
    using System;
    using System.Collections;
    using ILOG.J2CsMapping.Collections;
    using ILOG.J2CsMapping.Text;
    using ILOG.J2CsMapping.Util;
    using valrinex.prochart;
    using valrinex.prochart.chart;
    using net.awt;
    using net.awt.events;

    public class SpeedLines : valrinex.prochart.Pickable, valrinex.prochart.tools.MouseActionProcessor, valrinex.prochart.Saveable, valrinex.prochart.Paintable, valrinex.prochart.tools.Configurable, valrinex.prochart.Moveable {
        /// <summary>
        /// Price fractions applied to the move between the two points; the first entry, the full
        /// move, is drawn with style 2 and the rest with style 3.
        /// </summary>
        internal double[] thirds = new double[]{1d, 0.3333333333333333, 0.5, 0.6666666666666666};
        /// <summary>
        /// startDat and endDat keep the order they were given in, which need not be time order;
        /// GenerateTrendlines sorts them only for drawing.
        /// </summary>
        internal valrinex.prochart.chart.Datum startDat;
        internal valrinex.prochart.chart.Datum endDat;
        /// <summary>
        /// The four Trendline objects built from startDat and endDat; null until generated.
        /// Contains, Highlight, GetDescription and DistanceFromMouse read the list without a null
        /// check.
        /// </summary>
        internal System.Collections.ArrayList trendlines = null;
        internal valrinex.prochart.ChartPanel panel = null;
        internal valrinex.prochart.chart.FinanceChart chart = null;
        internal valrinex.prochart.DataHandler dataHandler = null;
        internal valrinex.prochart.CommandProcessor commandProcessor = null;
        /// <summary>
        /// Shared by all instances; GetDescription sets the number format's minimum fraction digits
        /// on each call, so the chart described last decides it.
        /// </summary>
        internal static ILOG.J2CsMapping.Text.SimpleDateFormat dateFormat = ILOG.J2CsMapping.Text.SimpleDateFormat.GetDateTimeInstance();
        internal static ILOG.J2CsMapping.Text.DummyFormat numberFormat = ILOG.J2CsMapping.Text.DummyFormat.GetInstance(valrinex.prochart.Strings.locale);
        public string descriptionString = "Speed Lines";
        public net.awt.Color color = net.awt.Color.black;
        internal bool extendRight = true;
        internal bool useLabels = true;
        public int lineWidth = valrinex.prochart.tools.Trendline.defaultLineWidth;
        internal string startString = null;
        internal string endString = null;
        /// <summary>
        /// Index of the chart window that holds the tool; a value of -1 stops AddToChart.
        /// </summary>
        internal int window = 0;
        internal bool isMoving = false;
        /// <summary>
        /// Pixel offset of the drag from its start, added to the anchor points by Paint and
        /// RecalculateAnchors and reset to 0 by FinishMove.
        /// </summary>
        internal int moveDeltaX = 0;
        internal int moveDeltaY = 0;
        /// <summary>
        /// Clipped time-axis range seen by the last Draw; a change means the anchors' pixel
        /// positions are out of date.
        /// </summary>
        private int ?axisStartOnLastDraw;
        private int ?axisEndOnLastDraw;
        public net.awt.Point mouseMovePoint;
        internal net.awt.Point firstMousePress;
        /// <summary>
        /// Square hit boxes, 18 pixels wide, centred on the anchors as last painted during editing;
        /// StartMove uses them to pick a single anchor.
        /// </summary>
        internal net.awt.Rectangle editAnchorOneBox = null;
        internal net.awt.Rectangle editAnchorTwoBox = null;
        /// <summary>
        /// Which anchors a drag moves: both for a whole-tool move, or one when the drag began
        /// inside its box.
        /// </summary>
        internal bool editingAnchorOne = false;
        internal bool editingAnchorTwo = false;
        private ILOG.J2CsMapping.Text.DummyFormat format;
        /// <summary>
        /// Pixel positions of startDat and endDat with screen y growing downward, set by
        /// CreateMoveAnchorPoints.
        /// </summary>
        internal net.awt.Point anchorPointOne;
        internal net.awt.Point anchorPointTwo;
        public SpeedLines() {
            this.descriptionString = valrinex.prochart.Strings.GetString("SpeedLines.defaultDescription");
        }
        public SpeedLines(valrinex.prochart.chart.Datum anchorOne, valrinex.prochart.chart.Datum anchorTwo, net.awt.Color c, bool extendRight_0, bool useLabels_1, valrinex.prochart.ChartPanel panel_2, int window) {
            this.startDat = anchorOne;
            this.endDat = anchorTwo;
            this.color = c;
            this.panel = panel_2;
            this.chart = panel_2.innerChart;
            this.dataHandler = this.chart.GetDataHandler();
            this.commandProcessor = panel_2.commandProcessor;
            this.extendRight = extendRight_0;
            this.useLabels = useLabels_1;
            this.window = window;
        }
        public virtual bool IsDrawTool() {
            return true;
        }
        public virtual void SetWindow(int id) {
            this.window = id;
        }
        /// <summary>
        /// A hit on any of the four trendlines counts as a hit on the tool.
        /// </summary>
        public virtual bool Contains(net.awt.Point p) {
            ILOG.J2CsMapping.Collections.IIterator it = new ILOG.J2CsMapping.Collections.IteratorAdapter(this.trendlines.GetEnumerator());
            while (it.HasNext()) {
                if (((valrinex.prochart.tools.Trendline)it.Next()).Contains(p)) {
                    return true;
                }
            }
            return false;
        }
        public virtual void Draw(net.awt.Graphics g) {
            // During a drag the anchor points are left alone, so the pixel deltas stay relative to
            // where the drag began.
            if (!this.isMoving) {
                this.CreateMoveAnchorPoints();
            }
            // Lines that exist only as stored data are built on the first draw, using the stored
            // colour.
            if (this.trendlines == null) {
                this.GenerateTrendlines(this.startDat, this.endDat, this.color);
            }
            ILOG.J2CsMapping.Collections.IIterator it = new ILOG.J2CsMapping.Collections.IteratorAdapter(this.trendlines.GetEnumerator());
            while (it.HasNext()) {
                ((valrinex.prochart.tools.Trendline)it.Next()).Draw(g);
            }
            int ?startIndex = this.chart.timeAxis.clippedStartIndex;
            int ?endIndex = this.chart.timeAxis.clippedEndIndex;
            // Missing clipped indices stand for the whole axis: 0 and the number of time values.
            if (!startIndex.HasValue) {
                startIndex = 0;
            }
            if (!endIndex.HasValue) {
                endIndex = this.chart.timeAxis.dateTimeValues.Length;
            }
            // A change in the clipped range moves the anchors on screen, so their pixel positions
            // are recalculated, even in the middle of a drag.
            if (!object.Equals(startIndex, this.axisStartOnLastDraw) || !object.Equals(endIndex, this.axisEndOnLastDraw)) {
                this.CreateMoveAnchorPoints();
                this.axisStartOnLastDraw = startIndex;
                this.axisEndOnLastDraw = endIndex;
            }
        }
        public virtual string GetDescription() {
            if (this.startString == null) {
                this.startString = valrinex.prochart.Strings.GetString("SpeedLines.start");
                this.endString = valrinex.prochart.Strings.GetString("SpeedLines.end");
            }
            // Prices show at least as many decimals as the price axis labels.
            valrinex.prochart.tools.SpeedLines.numberFormat.SetMinimumFractionDigits(this.chart.priceWindow.yAxis.GetLabelPrecision());
            System.Text.StringBuilder sb = new System.Text.StringBuilder(this.descriptionString);
            // The first trendline is the full-move line, so its anchors are the earlier point and
            // the later point at full price, whatever the placement order.
            valrinex.prochart.tools.Trendline first = (valrinex.prochart.tools.Trendline)this.trendlines[0];
            System.Nullable<System.DateTime> d1 = first.anchorOne.GetTimestamp();
            System.Nullable<System.DateTime> d2 = first.anchorTwo.GetTimestamp();
            // Fields are separated by '|': description, then start date and price, then end date
            // and price.
            sb.Append("|" + this.startString + valrinex.prochart.tools.SpeedLines.dateFormat.Format(d1) + ", " + valrinex.prochart.tools.SpeedLines.numberFormat.Format((object)first.anchorOne.GetY()));
            sb.Append("|" + this.endString + valrinex.prochart.tools.SpeedLines.dateFormat.Format(d2) + ", " + valrinex.prochart.tools.SpeedLines.numberFormat.Format((object)first.anchorTwo.GetY()));
            return sb.ToString();
        }
        public virtual void Highlight(net.awt.Graphics g) {
            ILOG.J2CsMapping.Collections.IIterator it = new ILOG.J2CsMapping.Collections.IteratorAdapter(this.trendlines.GetEnumerator());
            while (it.HasNext()) {
                ((valrinex.prochart.tools.Trendline)it.Next()).Highlight(g);
            }
        }
        public virtual string GetSaveString() {
            // The record is SPD, start time, start price, end time, end price, colour,
            // extend-right flag, labels flag, description, line width and window. Fields are
            // joined by semicolons, and the flags are written as 1 or 0.
            System.Text.StringBuilder sb = new System.Text.StringBuilder("SPD;");
            ILOG.J2CsMapping.Text.SimpleDateFormat sdf = new ILOG.J2CsMapping.Text.SimpleDateFormat("yyyy MMdd HH:mm");
            // X values are multiplied by 10000 into DateTime ticks, so X counts milliseconds;
            // times are written only to the minute.
            string ds = sdf.Format(new System.DateTime(((long)this.startDat.GetX()) * 10000L));
            sb.Append(ds + ";" + valrinex.prochart.CommandProcessor.saveFormatter.Format((object)this.startDat.GetY()) + ";");
            ds = sdf.Format(new System.DateTime(((long)this.endDat.GetX()) * 10000L));
            sb.Append(ds + ";" + valrinex.prochart.CommandProcessor.saveFormatter.Format((object)this.endDat.GetY()) + ";");
            sb.Append(this.commandProcessor.GetColorSaveString(this.color));
            sb.Append(";");
            if (this.extendRight) {
                sb.Append("1;");
            }
            else {
                sb.Append("0;");
            }
            if (this.useLabels) {
                sb.Append("1;");
            }
            else {
                sb.Append("0;");
            }
            sb.Append(this.descriptionString + ";");
            sb.Append(this.lineWidth + ";");
            sb.Append(this.window);
            return sb.ToString();
        }
        public virtual int ProcessMouseClick(net.awt.events.MouseEvent e) {
            return MouseActionProcessor_Constants.ACTION_IGNORED;
        }
        public virtual int ProcessMouseDrag(net.awt.events.MouseEvent e) {
            return MouseActionProcessor_Constants.ACTION_IGNORED;
        }
        /// <summary>
        /// Before the first press nothing is previewed and 2 is returned; afterwards the assisted
        /// point becomes the preview end and 0 is returned.
        /// </summary>
        public virtual int ProcessMouseMove(net.awt.events.MouseEvent e) {
            if (this.firstMousePress == null) {
                return MouseActionProcessor_Constants.ACTION_IGNORED;
            }
            this.mouseMovePoint = this.panel.GetAssistedPoint(e.GetPoint());
            return MouseActionProcessor_Constants.ACTION_CONSUMED;
        }
        public virtual int ProcessMouseRelease(net.awt.events.MouseEvent e) {
            return MouseActionProcessor_Constants.ACTION_IGNORED;
        }
        /// <summary>
        /// The first press fixes the start and the window under it and returns 0, or 2 if the panel
        /// gives no assisted point. The second press adds the tool and returns 1, and both presses
        /// pass through GetAssistedPoint.
        /// </summary>
        public virtual int ProcessMousePress(net.awt.events.MouseEvent e) {
            if (this.firstMousePress == null) {
                this.panel.SetPaintable(this);
                this.firstMousePress = this.panel.GetAssistedPoint(e.GetPoint());
                if (this.firstMousePress == null) {
                    return MouseActionProcessor_Constants.ACTION_IGNORED;
                }
                this.window = this.chart.GetWindow(this.firstMousePress);
                return MouseActionProcessor_Constants.ACTION_CONSUMED;
            }
            else {
                this.AddToChart(this.panel.GetAssistedPoint(e.GetPoint()));
                return MouseActionProcessor_Constants.ACTION_COMPLETE;
            }
        }
        public virtual void SetChartPanel(valrinex.prochart.ChartPanel p) {
            this.panel = p;
            this.chart = p.innerChart;
            this.dataHandler = p.dataHandler;
            this.commandProcessor = p.commandProcessor;
            // A per-instance format that shows between decimals and decimals + 4 fraction digits,
            // following the data handler's decimals.
            this.format = ILOG.J2CsMapping.Text.DummyFormat.GetInstance(valrinex.prochart.Strings.locale);
            this.format.SetMaximumFractionDigits(this.dataHandler.decimals + 4);
            this.format.SetMinimumFractionDigits(this.dataHandler.decimals);
        }
        public virtual void Paint(net.awt.Graphics g) {
            // While editing, only the line between the two anchors is drawn, in XOR colour and
            // clipped to the tool's window.
            if (this.isMoving) {
                g = this.chart.GetClippedWindow(g, this.window);
                g.SetColor(this.panel.xorColor);
                net.awt.Point ap1 = new net.awt.Point(this.anchorPointOne.x, this.anchorPointOne.y);
                net.awt.Point ap2 = new net.awt.Point(this.anchorPointTwo.x, this.anchorPointTwo.y);
                // Only the anchors being edited take the drag offset; a whole-tool drag shifts
                // both.
                if (this.editingAnchorOne) {
                    ap1 = new net.awt.Point(this.anchorPointOne.x + this.moveDeltaX, this.anchorPointOne.y + this.moveDeltaY);
                }
                if (this.editingAnchorTwo) {
                    ap2 = new net.awt.Point(this.anchorPointTwo.x + this.moveDeltaX, this.anchorPointTwo.y + this.moveDeltaY);
                }
                g.DrawLine(ap1.x, ap1.y, ap2.x, ap2.y);
                valrinex.prochart.ChartPanel.DrawMarker(g, ap1);
                valrinex.prochart.ChartPanel.DrawMarker(g, ap2);
                // The boxes follow the anchors as painted, so after a drag they sit on the new
                // positions.
                this.editAnchorOneBox = new net.awt.Rectangle(ap1.x - 9, ap1.y - 9, 18, 18);
                this.editAnchorTwoBox = new net.awt.Rectangle(ap2.x - 9, ap2.y - 9, 18, 18);
            }
            else {
                this.DoTrendHairline(g, this.mouseMovePoint);
            }
        }
        protected internal void DoTrendHairline(net.awt.Graphics g, net.awt.Point p) {
            if (this.chart == null || p == null) {
                return;
            }
            // The preview end is clamped into the window's bounds; the clamp writes into the Point
            // passed in, which is the stored move point.
            if (p.x > this.chart.GetRightEdge()) {
                p.x = this.chart.GetRightEdge();
            }
            else if (p.x < this.chart.GetLeftEdge()) {
                p.x = this.chart.GetLeftEdge();
            }
            int topEdge = this.chart.GetWindowTopEdge(this.window);
            int bottomEdge = this.chart.GetWindowBottomEdge(this.window);
            if (p.y < topEdge) {
                p.y = topEdge;
            }
            else if (p.y > bottomEdge) {
                p.y = bottomEdge;
            }
            g.SetColor(this.panel.xorColor);
            // All preview lines start at the first press and end at the cursor x, reaching the
            // full, two-thirds, one-third and half of the vertical drop. With a press at y 100 and
            // the cursor at y 160 they end at 160, 140, 120 and 130; the int casts truncate toward
            // zero.
            g.DrawLine(this.firstMousePress.x, this.firstMousePress.y, p.x, p.y);
            int bottom = this.firstMousePress.y + ((int)((p.y - this.firstMousePress.y) * 2d / 3d));
            g.DrawLine(this.firstMousePress.x, this.firstMousePress.y, p.x, bottom);
            bottom = this.firstMousePress.y + ((int)((p.y - this.firstMousePress.y) * 1d / 3d));
            g.DrawLine(this.firstMousePress.x, this.firstMousePress.y, p.x, bottom);
            bottom = this.firstMousePress.y + ((int)((p.y - this.firstMousePress.y) / 2d));
            g.DrawLine(this.firstMousePress.x, this.firstMousePress.y, p.x, bottom);
        }
        protected internal void AddToChart(net.awt.Point p) {
            // A window of -1 means the first press landed in no chart window.
            if (this.firstMousePress == null || this.window == -1) {
                return;
            }
            // The list is replaced before the data points are looked up, so a failed lookup leaves
            // an empty list rather than the old lines.
            this.trendlines = new System.Collections.ArrayList();
            valrinex.prochart.chart.Datum datOne = this.panel.DatumForPoint(this.firstMousePress, this.window);
            valrinex.prochart.chart.Datum datTwo = this.panel.DatumForPoint(p, this.window);
            if (datOne == null || datTwo == null) {
                return;
            }
            // Called while not editing, so the lines take the command processor's next trend
            // colour.
            this.GenerateTrendlines(datOne, datTwo);
            this.chart.AddForegroundDrawObject(this, this.window);
        }
        private void GenerateTrendlines(valrinex.prochart.chart.Datum datOne, valrinex.prochart.chart.Datum datTwo) {
            // Rebuilds during a drag keep the tool's colour; otherwise the next trend colour is
            // taken from the command processor.
            if (this.isMoving) {
                this.GenerateTrendlines(datOne, datTwo, this.color);
            }
            else {
                this.color = this.commandProcessor.GetNextTrendColor();
                this.GenerateTrendlines(datOne, datTwo, this.color);
            }
        }
        private void GenerateTrendlines(valrinex.prochart.chart.Datum datOne, valrinex.prochart.chart.Datum datTwo, net.awt.Color color_0) {
            // Stores the points in the given order but draws from whichever has the smaller X, so
            // the lines always run left to right from the earlier point.
            this.trendlines = new System.Collections.ArrayList();
            this.startDat = datOne;
            this.endDat = datTwo;
            valrinex.prochart.chart.Datum first;
            valrinex.prochart.chart.Datum second;
            if (datOne.GetX() > datTwo.GetX()) {
                first = datTwo;
                second = datOne;
            }
            else {
                first = datOne;
                second = datTwo;
            }
            double o = first.GetY();
            double d = second.GetY();
            // Each pass clones the end point and sets its price to o + (d - o) * fraction, so from
            // 100 to 130 the four ends are 130, 110, 115 and 120. The clone keeps every
            // Trendline's end separate, while all four share the start datum.
            for (int i = 0; i < this.thirds.Length; i++) {
                second = (valrinex.prochart.chart.Datum)second.Clone();
                second.SetY(o + ((d - o) * this.thirds[i]));
                int style = 0;
                valrinex.prochart.tools.Trendline tl = new valrinex.prochart.tools.Trendline(first, second, style, color_0, this.panel, this.window);
                if (i == 0) {
                    tl.lineStyle = Trendline.LINE;
                }
                else {
                    tl.lineStyle = Trendline.DOT;
                }
                // Lines never extend left; extend-right, labels, description and width are copied
                // from the tool's settings.
                tl.extendLeft = false;
                tl.extendRight = this.extendRight;
                tl.useLabel = this.useLabels;
                tl.descriptionString = this.descriptionString;
                tl.lineWidth = this.lineWidth;
                this.trendlines.Add(tl);
            }
        }
        public virtual valrinex.prochart.tools.ToolConfiguration GetConfiguration() {
            valrinex.prochart.tools.ToolConfiguration tc = new valrinex.prochart.tools.ToolConfiguration();
            // Takes the command processor from the data handler's panel, so dataHandler must be
            // set.
            tc.commandProcessor = this.dataHandler.panel.commandProcessor;
            tc.AddItem(valrinex.prochart.Strings.GetString("SpeedLines.description"), this.descriptionString);
            tc.AddItem(valrinex.prochart.Strings.GetString("SpeedLines.anchorOne"), this.startDat);
            tc.AddItem(valrinex.prochart.Strings.GetString("SpeedLines.anchorTwo"), this.endDat);
            tc.AddItem(valrinex.prochart.Strings.GetString("SpeedLines.color"), this.color);
            tc.AddItem(valrinex.prochart.Strings.GetString("SpeedLines.extendRight"), this.extendRight);
            tc.AddItem(valrinex.prochart.Strings.GetString("SpeedLines.useLabels"), this.useLabels);
            tc.AddItem(valrinex.prochart.Strings.GetString("SpeedLines.lineWidth"), new valrinex.prochart.tools.LineWidth(this.lineWidth));
            return tc;
        }
        public virtual void UpdateConfiguration(valrinex.prochart.tools.ToolConfiguration tc) {
            this.descriptionString = (string)tc.GetValue(valrinex.prochart.Strings.GetString("SpeedLines.description"));
            this.startDat = (valrinex.prochart.chart.Datum)tc.GetValue(valrinex.prochart.Strings.GetString("SpeedLines.anchorOne"));
            this.endDat = (valrinex.prochart.chart.Datum)tc.GetValue(valrinex.prochart.Strings.GetString("SpeedLines.anchorTwo"));
            this.color = (net.awt.Color)tc.GetValue(valrinex.prochart.Strings.GetString("SpeedLines.color"));
            this.extendRight = (bool)tc.GetValue(valrinex.prochart.Strings.GetString("SpeedLines.extendRight"));
            this.useLabels = (bool)tc.GetValue(valrinex.prochart.Strings.GetString("SpeedLines.useLabels"));
            this.lineWidth = ((valrinex.prochart.tools.LineWidth)tc.GetValue(valrinex.prochart.Strings.GetString("SpeedLines.lineWidth"))).IntValue();
            // The lines are rebuilt with the chosen colour, so configuration edits show at once.
            this.GenerateTrendlines(this.startDat, this.endDat, this.color);
            if (this.panel != null) {
                this.panel.RedrawChart();
            }
        }
        public virtual void Move(net.awt.Point from, net.awt.Point to) {
            // If an edited anchor would reach or cross either window edge, the step stops. The
            // data stay as they were, moveDeltaX keeps its last accepted value, and only
            // moveDeltaY, which Paint reads, is updated.
            int deltaX = to.x - from.x;
            this.moveDeltaY = to.y - from.y;
            int right = this.chart.GetWindow(this.window).GetRightEdge();
            int left = this.chart.GetWindow(this.window).GetLeftEdge();
            if (this.editingAnchorTwo && (this.anchorPointTwo.x + deltaX >= right || this.anchorPointTwo.x + deltaX <= left)) {
                return;
            }
            if (this.editingAnchorOne && (this.anchorPointOne.x + deltaX >= right || this.anchorPointOne.x + deltaX <= left)) {
                return;
            }
            this.moveDeltaX = deltaX;
            // The deltas are added to anchor points captured before the drag, so they measure the
            // total offset from the drag start, not from the last step.
            this.RecalculateAnchors();
            this.GenerateTrendlines(this.startDat, this.endDat);
            this.panel.RedrawChart();
        }
        /// <summary>
        /// The anchor pixels are rebuilt from the moved data and the drag state is cleared before
        /// the GUI connector, if there is one, is told.
        /// </summary>
        public virtual void FinishMove(net.awt.Point from, net.awt.Point to) {
            this.CreateMoveAnchorPoints();
            this.moveDeltaX = this.moveDeltaY = 0;
            this.editingAnchorOne = false;
            this.editingAnchorTwo = false;
            if (this.panel.GetGUIConnector() != null) {
                this.panel.GetGUIConnector().MoveDrawItem(this);
            }
        }
        public virtual void SetOpenForEditing(bool open) {
            if (open) {
                this.isMoving = true;
                if (this.panel == null) {
                    this.panel = this.chart.timeAxis.dataHandler.panel;
                }
                if (this.panel != null) {
                    this.panel.SetPaintable(this);
                    this.panel.Repaint();
                }
            }
            else {
                // Closing removes the paintable but, unlike opening, does not repaint.
                this.isMoving = false;
                this.panel.SetPaintable(null);
            }
        }
        public virtual bool IsOpenForEditing() {
            return this.isMoving;
        }
        public virtual bool StartMove(net.awt.Point start) {
            if (this.panel == null) {
                this.panel = this.chart.timeAxis.dataHandler.panel;
            }
            // A point more than 5 pixels away ends editing and clears the anchor boxes.
            if (this.DistanceFromMouse(start.x, start.y) > 5) {
                if (this.panel != null) {
                    this.panel.SetPaintable(null);
                    this.panel.Repaint();
                }
                this.isMoving = false;
                this.editAnchorOneBox = this.editAnchorTwoBox = null;
                return false;
            }
            this.isMoving = true;
            // Both anchors move unless the press falls inside one box. A press inside both boxes
            // clears both flags, so Move then changes neither anchor.
            this.editingAnchorOne = true;
            this.editingAnchorTwo = true;
            if (this.editAnchorOneBox != null && this.editAnchorOneBox.Contains(start)) {
                this.editingAnchorTwo = false;
            }
            if (this.editAnchorTwoBox != null && this.editAnchorTwoBox.Contains(start)) {
                this.editingAnchorOne = false;
            }
            if (this.panel == null) {
                this.panel = this.chart.timeAxis.dataHandler.panel;
            }
            if (this.panel != null) {
                this.panel.SetPaintable(this);
                this.panel.Repaint();
            }
            return true;
        }
        private int DistanceFromMouse(int x, int y) {
            net.awt.Point cp = new net.awt.Point(x, y);
            if (this.anchorPointOne != null && this.anchorPointTwo != null) {
                // A point strictly inside the rectangle spanned by the two anchors counts as
                // distance 0, as does a point in either anchor box.
                if (x > System.Math.Min(this.anchorPointOne.x, this.anchorPointTwo.x) && x < System.Math.Max(this.anchorPointOne.x, this.anchorPointTwo.x) && y > System.Math.Min(this.anchorPointOne.y, this.anchorPointTwo.y) && y < System.Math.Max(this.anchorPointOne.y, this.anchorPointTwo.y)) {
                    return 0;
                }
            }
            if (this.editAnchorOneBox != null && this.editAnchorOneBox.Contains(cp)) {
                return 0;
            }
            else if (this.editAnchorTwoBox != null && this.editAnchorTwoBox.Contains(cp)) {
                return 0;
            }
            // Otherwise the smallest vertical distance to any trendline is returned; with no
            // trendlines it stays int.MaxValue.
            int min = int.MaxValue;
            ILOG.J2CsMapping.Collections.IIterator it = new ILOG.J2CsMapping.Collections.IteratorAdapter(this.trendlines.GetEnumerator());
            while (it.HasNext()) {
                valrinex.prochart.tools.Trendline tl = (valrinex.prochart.tools.Trendline)it.Next();
                min = System.Math.Min(tl.VDistanceFromMouse(x, y), min);
            }
            return min;
        }
        private void CreateMoveAnchorPoints() {
            // Each data point goes to its bar index via its timestamp and then to pixels with the
            // window transform; y is flipped with MaxY because screen y grows downward.
            valrinex.prochart.chart.Transform transform = this.panel.GetWindowTransform(this.window);
            System.Nullable<System.DateTime> dOne = new System.Nullable<System.DateTime>(new System.DateTime(((long)this.startDat.GetX()) * 10000L));
            int indexOne = this.chart.GetIndexForTime(dOne);
            net.awt.Point pointOne = transform.Point(indexOne, this.startDat.GetY());
            System.Nullable<System.DateTime> dTwo = new System.Nullable<System.DateTime>(new System.DateTime(((long)this.endDat.GetX()) * 10000L));
            int indexTwo = this.chart.GetIndexForTime(dTwo);
            net.awt.Point pointTwo = transform.Point(indexTwo, this.endDat.GetY());
            pointOne.y = this.chart.GetGlobals().GetMaxY() - pointOne.y;
            pointTwo.y = this.chart.GetGlobals().GetMaxY() - pointTwo.y;
            this.anchorPointOne = pointOne;
            this.anchorPointTwo = pointTwo;
        }
        private void RecalculateAnchors() {
            int oldSnapStyle = this.panel.GetSnapStyle();
            // Snap style 2 is used only for this pixel-to-data conversion, and the panel's
            // previous style is restored afterwards.
            this.panel.SetSnapStyle(2);
            if (this.editingAnchorOne) {
                // Each edited anchor is moved by the drag offset in pixels and turned back into a
                // data point in the tool's window.
                net.awt.Point pointOne = new net.awt.Point(this.anchorPointOne.x + this.moveDeltaX, this.anchorPointOne.y + this.moveDeltaY);
                this.startDat = this.panel.DatumForPoint(pointOne, this.window);
            }
            if (this.editingAnchorTwo) {
                net.awt.Point pointTwo = new net.awt.Point(this.anchorPointTwo.x + this.moveDeltaX, this.anchorPointTwo.y + this.moveDeltaY);
                this.endDat = this.panel.DatumForPoint(pointTwo, this.window);
            }
            this.panel.SetSnapStyle(oldSnapStyle);
        }
    }
}
