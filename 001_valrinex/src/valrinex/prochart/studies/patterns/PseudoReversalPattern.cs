/*
 * Rebuilds a saved reversal-pattern annotation from a caret-separated definition string and paints
 * it on the price window. It draws a polyline through up to seven pivots, a neckline for the
 * head-and-shoulders classes and a translucent target box. DoDraw converts pivot times to bar
 * indices and fills transformedPipLocations and roughRectangle, which Contains and
 * OverPatternLines read, so hit testing depends on a prior draw. The popup menu sends its two
 * commands back to ActionPerformed, which either removes the annotation or issues a rescan for the
 * same pattern class.
 */
using System;
using awt = net.awt;
using events = net.awt.events;
using swing = net.swing;
using valrinex.prochart.chart;
using valrinex.prochart.tools;
using ILOG.J2CsMapping.Util;

namespace valrinex.prochart.studies.patterns {
	public class PseudoReversalPattern : Annotation , valrinex.prochart.tools.HasPopupMenu, net.awt.events.ActionListener {
        /// <summary>
        /// Pivot times parsed from the definition; a null entry marks a pivot stored as zero, and
        /// drawing skips it.
        /// </summary>
        internal System.Nullable<System.DateTime>[] pipLocations;
        /// <summary>
        /// Bar indices of the pivots, rebuilt on every DoDraw call; entries for skipped pivots stay
        /// 0.
        /// </summary>
        internal int[] transformedPipLocations;
        internal double[] pipPrices;
        /// <summary>
        /// Box start and end are bar offsets counted from the last drawn pivot, not absolute
        /// indices.
        /// </summary>
        internal int projectionBoxStart;
        internal int projectionBoxEnd;
        internal double projectionBoxTop;
        internal double projectionBoxBottom;
        internal string description = "description";
		/// <summary>
		/// Chart interval the pattern was found on; the bounding rectangle and target box are drawn
		/// only while the chart shows this interval.
		/// </summary>
		internal int initialInterval = -1;
		/// <summary>
		/// Screen-space bounds of the drawn lines, used by Contains as a quick reject before the
		/// per-segment test.
		/// </summary>
		private net.awt.Rectangle roughRectangle;
		internal awt.Color color = awt.Color.gray;
		internal valrinex.prochart.chart.Gc gc = null;
		internal string patternClass = "HeadAndShoulders";
        internal string definition = "";
		internal swing.JPopupMenu menu = null;
		public PseudoReversalPattern(valrinex.prochart.ChartPanel p,string definition):base(0,0,p) {
            this.definition = definition;
            

            // Token order is: description, seven time/price pairs, box start, box end, box top,
            // box bottom, initial interval and pattern class.
            StringTokenizer st = new StringTokenizer(definition,"^");
            description = st.NextToken();
            this.pipLocations = new System.Nullable<System.DateTime>[7];
            this.pipPrices = new double[7];
            for (int i=0;i<7;i++) {
                // The token is scaled by 10,000 twice, so a token of 5 becomes 500,000,000
                // DateTime ticks; zero means no pivot.
                long l = Int64.Parse(st.NextToken(),System.Globalization.NumberStyles.Integer) * 10000;
                if (l!=0) {
                    pipLocations[i] = new System.DateTime(l*10000);
                } else {
                    pipLocations[i] = null;
                }
                pipPrices[i] = CommandProcessor.ParseDouble(st.NextToken());
            }
            projectionBoxStart = Int32.Parse(st.NextToken());
            projectionBoxEnd = Int32.Parse(st.NextToken());
            projectionBoxTop = CommandProcessor.ParseDouble(st.NextToken());
            projectionBoxBottom = CommandProcessor.ParseDouble(st.NextToken());
			initialInterval = Int32.Parse(st.NextToken());
			patternClass = st.NextToken();

            // Only the first occurrence of the class name is replaced, using the Strings key
            // formed as class name plus ".onePatternName".
            if (description.IndexOf(patternClass)!=-1) {
                int i = description.IndexOf(patternClass);
                description = description.Substring(0,i) + Strings.GetString(patternClass + ".onePatternName") + description.Substring(i + patternClass.Length);
			}
			this.gc = new valrinex.prochart.chart.Gc(m_innerChart.GetGlobals());
			this.gc.SetLineWidth(2);
		}
		public override bool Contains(awt.Point p) {
			// If no rectangle has been set yet, only the line test decides.
			if (roughRectangle!=null) if (!roughRectangle.Contains(p)) return false;
			if (!this.OverPatternLines(p)) return false;
			
			return true;
		}
		
		protected internal bool OverPatternLines(awt.Point p) {
			// Transformed points use an upward y axis, so the mouse y is flipped by maxY before it
			// is compared.
			int max = gc.GetGlobals().maxY;
			GeometryTransform gt = this.GetTransform();
			int prev = 0;
			for (int i = 1;i<this.pipLocations.Length;i++) {
				if (this.pipLocations[i]==null) continue;
				awt.Point p1 = gt.Point(this.transformedPipLocations[prev],this.pipPrices[i - 1]);
				awt.Point p2 = gt.Point(this.transformedPipLocations[i],this.pipPrices[i]);
				prev = i;
				
				// predY is the segment's height at the mouse x, extended along its slope, and a
				// gap under 10 pixels counts as a hit.
				double m = (p2.y - p1.y) / ((double) (p2.x - p1.x));
				double predY = (double) (p1.y + m * (p.x - p1.x));
				if (System.Math.Abs(predY - (max - p.y))<10) return true;
			}
			return false;
		}
		
		protected internal override void DoDraw(awt.Graphics2D g) {
			GeometryTransform gt = this.m_innerChart.priceWindow.GetGeometryTransform();
			awt.Point p;
			awt.Point q;
			int minY = System.Int32.MaxValue;
			int maxY = System.Int32.MinValue;
			
			int minX = System.Int32.MaxValue;
			int maxX = System.Int32.MinValue;
			int endLocation = 0;
            transformedPipLocations = new int[7];
			int lastEnd = -1;
			// Each non-null pivot closes a segment from the previous drawn end, so a null pivot in
			// the middle is bridged by joining its neighbours.
			for (int i = 1;i<this.pipLocations.Length;i++) {
				if (this.pipLocations[i]!=null) {
					int start;
					if (lastEnd == -1) {
						start = m_innerChart.GetIndexForTime(this.pipLocations[i - 1]);
						this.transformedPipLocations[0] = start;
					} else {
						start = lastEnd;
					}
					int end = m_innerChart.GetIndexForTime(this.pipLocations[i]);
					lastEnd = end;
					this.transformedPipLocations[i] = end;
					this.gc.SetLineColor(this.color);
					p = gt.Point(start,this.pipPrices[i - 1]);
					q = gt.Point(end,this.pipPrices[i]);
					this.gc.DrawLine(g,p,q);
					// The start point joins the bounds, and sets minX, only when the first segment
					// runs from pivot 0 to pivot 1.
					if (i==1) {
						minY = System.Math.Min(p.y,minY);
						maxY = System.Math.Max(p.y,maxY);
						minX = p.x;
					}
					minY = System.Math.Min(q.y,minY);
					maxY = System.Math.Max(q.y,maxY);
					maxX = q.x;
					endLocation = end;
				}
			}
			// The neckline runs from pivot 2 through pivot 4 and continues the same bar distance
			// past pivot 4; pivots at bars 10 and 20 give an end at bar 30.
			if (this.patternClass.Equals("HeadAndShoulders") || this.patternClass.Equals("HeadAndShouldersReverse")) {
				//draw the neckline
				double beginY = pipPrices[4];
				int beginX = this.transformedPipLocations[4];
				double endY = this.pipPrices[2];
				int endX = this.transformedPipLocations[2];
				double m = (beginY - endY) / (beginX - endX);
				int projectX = beginX + (beginX - endX);
				double projectY = beginY + m * (projectX - beginX);
				awt.Point p1 = gt.Point(endX,endY);
				awt.Point p2 = gt.Point(projectX,projectY);
				// Line style 1 applies only to the neckline, and -1 is set back afterwards.
				this.gc.SetLineStyle(Gc.LINE_DOT);
				this.gc.DrawLine(g,p1,p2);
				this.gc.SetLineStyle(- 1);
			}
			// On any other interval drawing stops here, and roughRectangle keeps its earlier
			// value.
			if (this.m_chart.dataHandler.chartInterval!=this.initialInterval) return ;
			roughRectangle = new net.awt.Rectangle(minX,this.gc.GetGlobals().maxY - maxY, maxX - minX, maxY - minY);
			
			// Equal top and bottom mean no target box was saved.
			if (this.projectionBoxTop!=this.projectionBoxBottom) {
				
				// With the last pivot at bar 200 and offsets 5 and 30, bars 205 to 230 are shaded.
				int shadeStart = endLocation + this.projectionBoxStart;
				int shadeEnd = endLocation + this.projectionBoxEnd;
				awt.Point p1 = gt.Point(shadeStart,this.projectionBoxBottom);
				awt.Point p2 = gt.Point(shadeEnd,this.projectionBoxTop);

				
				net.awt.Color origFill = this.gc.GetFillColor();
				// The fill keeps the current hue at alpha 80, and the original fill is restored
				// afterwards.
				awt.Color fill = new awt.Color(origFill.GetRed(),origFill.GetGreen(),origFill.GetBlue(),80);
				this.gc.SetFillColor(fill);
				this.gc.FillRect(g,p1,p2);
				this.gc.SetFillColor(origFill);
			}

		}
		
		protected internal override string GenerateDescription() {
            return description;
		}
		
		public override long GetID() {
			return 0;
		}
		
		/// <summary>
		/// A constant hash stays consistent with Equals, which compares only definition strings.
		/// </summary>
		public override int GetHashCode() {
			return 0;
		}
		
		public override void LaunchConfigurationDialog() {
			Console.Out.WriteLine("launch a dialog here to see more information, if you'd like");
		}

        public override void  Highlight(awt.Graphics g) { }
		/// <summary>
		/// The menu is built once on first use and then reused; each item's action command is what
		/// ActionPerformed switches on.
		/// </summary>
		public virtual void ShowPopupMenu(awt.AWTComponent c, int x, int y) {
			if (menu == null) {
				menu = new swing.JPopupMenu();
				
				swing.JMenuItem menuItem = new swing.JMenuItem(Strings.GetString("PseudoPattern.clearThisPatternMenuItem"));
				menuItem.SetActionCommand("delete");
				menuItem.AddActionListener(this);
				this.menu.Add(menuItem);
				menuItem = new swing.JMenuItem(Strings.GetString("PseudoPattern.scanAgainMenuItem"));
				menuItem.SetActionCommand("scan");
				menuItem.AddActionListener(this);
				this.menu.Add(menuItem);
			}
			menu.Show(c,x,y);
		}
		
		public virtual void ActionPerformed(events.ActionEvent e) {
			Console.Out.WriteLine("clearing");
			string actionCommand = e.GetActionCommand();
			if (actionCommand.Equals("delete")) {
				m_chart.innerChart.priceWindow.RemoveAnnotation(this);
				m_chart.RedrawChart();
			} else if (actionCommand.Equals("scan")) {
				// Sends a CHP command made of the next pattern number, this class and -1, then
				// asks the GUI connector, if present, to drop pattern -1.
				m_chart.DoCommand("CHP;"+(m_innerChart.GetNextPatternNumber()) + ";" + patternClass + ";-1");
                if (m_chart.GetGUIConnector() != null) {
                    m_chart.GetGUIConnector().DeleteChartPattern(-1);           
                }
            }
			// This runs for every command, so the menu is marked hidden even for an unmatched one.
			m_chart.menuVisible = false;
		}
		public override bool Equals(object o) {
            if (!(o is PseudoReversalPattern)) {
                return false;
            } else {
                PseudoReversalPattern other = (PseudoReversalPattern) o;
                return definition.Equals(other.definition);
            }
		}
	}
}
