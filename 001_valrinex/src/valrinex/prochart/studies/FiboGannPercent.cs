/*
 * Finds price swings with the ZigZag base class, then projects x positions for later swings from
 * Fibonacci multiples of past swing spacing, with Gann square-root price levels around each
 * projection. Calculate decides whether the newest zigzag leg counts as a finished swing, then
 * runs BuildProjectionPoints for the confirmed anchor and for the point after it. Draw draws the
 * confirmed and developing swing lines and a diamond per projection, and registers a TooltipItem
 * with the chart for each segment and diamond so hovering shows its text. Draw runs Calculate
 * itself after ClearDisplayValues has nulled displayVector.
 */
using System;
using valrinex.prochart.chart;
using System.Collections;

namespace valrinex.prochart.studies
{
public class FiboGannPercent : valrinex.prochart.studies.ZigZagPercent
{
    /// <summary>
    /// These are positions in fiboLocs, fiboDescriptions and fiboFactors. All three arrays share
    /// this order, so a change to one must be made in all of them.
    /// </summary>
    public const int DR1 = 0;

    public const int DR2 = 1;

    public const int C1 = 2;

    public const int C2 = 3;

    public const int A1_1 = 4;

    public const int A1_2 = 5;

    public const int A2_1 = 6;

    public const int A2_2 = 7;

    public const int DC = 8;

    /// <summary>
    /// These lists of GannPoint are replaced on every Calculate: plain Fibonacci points and their
    /// Gann variants, for the confirmed anchor and for the developing one. Draw skips all diamonds
    /// while the confirmed plain list is null or empty.
    /// </summary>
    protected internal System.Collections.ArrayList confirmedSwingValuesVector = null;

    protected internal System.Collections.ArrayList confirmedSwingValuesGannVector = null;

    protected internal System.Collections.ArrayList pendingSwingValuesVector = null;

    protected internal System.Collections.ArrayList pendingSwingValuesGannVector = null;

    /// <summary>
    /// Calculate sets this and Draw reads it. When true, Draw counts one more zigzag point as part
    /// of the confirmed line.
    /// </summary>
    internal bool lastSegmentFinishedSwing = true;

    /// <summary>
    /// Each increment yields two Gann points per projection, one above the price and one below.
    /// </summary>
    internal int numGannIncrements = 2;

    internal double gannIncrementSize = 0.25;

    /// <summary>
    /// These are scratch slots that each BuildProjectionPoints call refills with new XY objects.
    /// Points already stored from the confirmed pass therefore keep their positions when the
    /// developing pass runs.
    /// </summary>
    internal valrinex.prochart.studies.Study.XY[] fiboLocs = new valrinex.prochart.studies.Study.XY[]
        {
            null, 
            null, 
            null, 
            null, 
            null, 
            null, 
            null, 
            null, 
            null
        };

    internal valrinex.prochart.chart.Globals globals;

    internal System.String[] fiboDescriptions = new System.String[]
        {
            "(DR 1)", 
            "(DR 2)", 
            "(C 1)", 
            "(C 2)", 
            "(Alt 1a)", 
            "(Alt 1b)", 
            "(Alt 2a)", 
            "(Alt 2b)", 
            "(DC)"
        };

    internal double[] fiboFactors = new double[]
        {
            .382, 
            1.618, 
            .5, 
            1.731, 
            .707, 
            2.618, 
            1d, 
            3d, 
            .618
        };

    internal valrinex.prochart.chart.FinanceChart chart = null;

    /// <summary>
    /// Draw uses this for the "Change:" labels and limits it to three fraction digits on first use.
    /// </summary>
    internal ILOG.J2CsMapping.Text.DummyFormat percentFormat = ILOG.J2CsMapping.Text.DummyFormat.GetPercentInstance(valrinex.prochart.Strings.
        locale);

    /// <summary>
    /// A one-element array reused for every marker passed to DrawPolymarker, so no array is built
    /// per diamond.
    /// </summary>
    internal net.awt.Point[] diamondPoint = new net.awt.Point[1];

    protected internal override void InitializeIndicators()
    {
        SetDefaultName(defaultName);
        AddIndicator(indicatorNames[0], 2);
        // The property order here fixes the indices that SetLocalParams reads: reversal amount,
        // Gann increment count, then Gann increment size.
        AddProperty(propertyNames[0], .05);
        AddProperty(propertyNames[1], 2);
        AddProperty(propertyNames[2], .25);
    }

    public override void SetLocalParams(string s)
    {
        reversalAmount = GetDoubleProperty(propertyNames[0]);
        numGannIncrements = GetIntegerProperty(propertyNames[1]);
        gannIncrementSize = GetDoubleProperty(propertyNames[2]);
    }

    public override void Calculate()
    {
        // Reset before each run. It only turns false when the newest leg is too small to count as
        // a swing.
        lastSegmentFinishedSwing = true;
        BuildZigZag();
        int dvCount = displayVector.Count;
        // Normally the anchor is the second-to-last zigzag point, which leaves the last point as
        // the developing one.
        int drEndIndex = dvCount - 2;
        int drBegIndex = dvCount - 3;
        double lastSwingValue = ((valrinex.prochart.studies.Study.XY)displayVector
            [displayVector.Count - 1]).y;
        double priorSwingValue = ((valrinex.prochart.studies.Study.XY)displayVector
            [displayVector.Count - 2]).y;
        // Example: a prior swing at 100 and a last swing at 103 give 0.03. Against a reversal
        // amount of 0.05 the last leg is still a retracement, so the anchor moves back one point.
        double percentReversal = (lastSwingValue - priorSwingValue) / priorSwingValue;
        if (System.Math.Abs(percentReversal) < reversalAmount)
        {
            //we are currently retracing
            drBegIndex--;
            drEndIndex--;
            lastSegmentFinishedSwing = false;
        }
        confirmedSwingValuesVector = new System.Collections.ArrayList();
        confirmedSwingValuesGannVector = new System.Collections.ArrayList();
        BuildProjectionPoints(confirmedSwingValuesVector, confirmedSwingValuesGannVector, 
            drEndIndex, true);
        // The developing pass anchors on the point just after the confirmed anchor.
        drEndIndex++;
        pendingSwingValuesVector = new System.Collections.ArrayList();
        pendingSwingValuesGannVector = new System.Collections.ArrayList();
        BuildProjectionPoints(pendingSwingValuesVector, pendingSwingValuesGannVector, 
            drEndIndex, false);
        double end = dataHandler.panel.innerChart.GetPriceAxis().GetAxisEnd();
        double start = dataHandler.panel.innerChart.GetPriceAxis().GetAxisStart();
        // The values start at -1 and Double.MaxValue, so the first Gann point sets both the
        // maximum and the minimum. The loops below fold the Gann points of both lists into the
        // same range.
        double pendingMaxValue = -1;
        double pendingMinValue = System.Double.MaxValue;
        {
            for (ILOG.J2CsMapping.Collections.IIterator it = new ILOG.J2CsMapping.Collections.IteratorAdapter(pendingSwingValuesGannVector.GetEnumerator
                ()); it.HasNext(); )
            {
                FiboGannPercent.GannPoint gp = (FiboGannPercent.GannPoint)it.Next();
                valrinex.prochart.studies.Study.XY xy = gp.xy;
                pendingMinValue = System.Math.Min(pendingMinValue, xy.y);
                pendingMaxValue = System.Math.Max(pendingMaxValue, xy.y);
            }
        }
        {
            for (ILOG.J2CsMapping.Collections.IIterator it = new ILOG.J2CsMapping.Collections.IteratorAdapter(confirmedSwingValuesGannVector.GetEnumerator
                ()); it.HasNext(); )
            {
                FiboGannPercent.GannPoint gp = (FiboGannPercent.GannPoint)it.Next();
                valrinex.prochart.studies.Study.XY xy = gp.xy;
                pendingMinValue = System.Math.Min(pendingMinValue, xy.y);
                pendingMaxValue = System.Math.Max(pendingMaxValue, xy.y);
            }
        }
        if (end < pendingMaxValue)
        {
        }
        if (start > pendingMinValue)
        {
        }
    }

    public override void Cleanup()
    {
    }

    protected internal void BuildProjectionPoints(System.Collections.ArrayList valuesVector
        , System.Collections.ArrayList gannValuesVector, int drEndIndex, bool confirmed
        )
    {
        // Offsets from the anchor: c1Index, c2Index, c2Index0 and profitTargetIndex are one point
        // back, c2Prime is two back, c1Prime and a2Index0 are three back, a2IndexPrime is four
        // back and localExtremumIndex is five back. The anchor therefore needs index 5 or higher.
        int c2Index = drEndIndex - 1;
        int c1Index = c2Index;
        int c1Prime = c1Index - 2;
        int c2Index0 = c2Index;
        int c2Prime = c2Index0 - 1;
        int a2Index0 = c2Index - 2;
        int a2IndexPrime = a2Index0 - 1;
        int profitTargetIndex = c2Index;
        int localExtremumIndex = profitTargetIndex - 4;
        //we need at least 5 swings
        if (localExtremumIndex < 0)
            return;
        string prefix = null;
        if (confirmed)
            prefix = "Confirmed Swing Projection|";
        else
            prefix = "Developing Swing Projection|";
        // Every projection in one pass uses the anchor's price as y. Only x changes from one kind
        // to the next.
        double X_VALUE = ((valrinex.prochart.studies.Study.XY)displayVector[drEndIndex]).y;
        string[] descriptions = new string[fiboLocs.Length];
        System.Collections.ArrayList dv = displayVector;
        {
            // Example: anchor x 200 and previous point x 180 put DR 1 at 200 + 0.382 * 20 = 207.64
            // and DR 2 at 200 + 1.618 * 20 = 232.36.
            fiboLocs[0] = new Study.XY(XValueAt(dv, drEndIndex) + fiboFactors[0] * (XValueAt
                (dv, drEndIndex) - XValueAt(dv, c2Index)), X_VALUE);
            descriptions[0] = prefix + fiboDescriptions[0] + " Fibonacci Number:" + 
                fiboFactors[0];
            fiboLocs[1] = new Study.XY(XValueAt(dv, drEndIndex) + fiboFactors[1] * (XValueAt
                (dv, drEndIndex) - XValueAt(dv, c2Index)), X_VALUE);
            descriptions[1] = prefix + fiboDescriptions[1] + " Fibonacci Number:" + 
                fiboFactors[1];
            // The C projections start from the point before the anchor, not from the anchor. They
            // scale the spacing between that point and the point two further back.
            fiboLocs[2] = new Study.XY(XValueAt(dv, c1Index) + fiboFactors[2] * (XValueAt(dv
                , c1Index) - XValueAt(dv, c1Prime)), X_VALUE);
            descriptions[2] = prefix + fiboDescriptions[2] + " Fibonacci Number:" + 
                fiboFactors[2];
            fiboLocs[3] = new Study.XY(XValueAt(dv, c1Index) + fiboFactors[3] * (XValueAt(dv
                , c1Index) - XValueAt(dv, c1Prime)), X_VALUE);
            descriptions[3] = prefix + fiboDescriptions[3] + " Fibonacci Number:" + 
                fiboFactors[3];
            fiboLocs[4] = new Study.XY(XValueAt(dv, drEndIndex) + fiboFactors[4] * (XValueAt
                (dv, c2Index0) - XValueAt(dv, c2Prime)), X_VALUE);
            descriptions[4] = prefix + fiboDescriptions[4] + " Fibonacci Number:" + 
                fiboFactors[4];
            fiboLocs[5] = new Study.XY(XValueAt(dv, drEndIndex) + fiboFactors[5] * (XValueAt
                (dv, c2Index0) - XValueAt(dv, c2Prime)), X_VALUE);
            descriptions[5] = prefix + fiboDescriptions[5] + " Fibonacci Number:" + 
                fiboFactors[5];
            fiboLocs[6] = new Study.XY(XValueAt(dv, drEndIndex) + fiboFactors[6] * (XValueAt
                (dv, a2Index0) - XValueAt(dv, a2IndexPrime)), X_VALUE);
            descriptions[6] = prefix + fiboDescriptions[6] + " Fibonacci Number:" + 
                fiboFactors[6];
            fiboLocs[7] = new Study.XY(XValueAt(dv, drEndIndex) + fiboFactors[7] * (XValueAt
                (dv, a2Index0) - XValueAt(dv, a2IndexPrime)), X_VALUE);
            descriptions[7] = prefix + fiboDescriptions[7] + " Fibonacci Number:" + 
                fiboFactors[7];
            fiboLocs[8] = new Study.XY(XValueAt(dv, drEndIndex) + fiboFactors[8] * (XValueAt
                (dv, profitTargetIndex) - XValueAt(dv, localExtremumIndex)), X_VALUE);
            descriptions[8] = prefix + fiboDescriptions[8] + " Fibonacci Number:" + 
                fiboFactors[8];
        }
        //add the normal Fibonacci
        {
            // Plain projections go into valuesVector in DR 1 to DC order, each with its prefixed
            // description.
            for (int index = 0; index < fiboLocs.Length; index++)
            {
                FiboGannPercent.GannPoint gp = new FiboGannPercent.GannPoint();
                gp.xy = fiboLocs[index];
                gp.description = descriptions[index];
                valuesVector.Add(gp);
            }
        }
        //Apply Fibonacci/Gann square method
        {
            for (int index = 0; index < fiboLocs.Length; index++)
            {
                for (int multipleIndex = 0; multipleIndex < numGannIncrements; multipleIndex++)
                {
                    //e.g. x^2 = y, so sqr[y] - x = 0 => x -/+ (square[y] -/+ m* .25
                    double gannY;
                    // Prices are moved in root space and then squared back. Example: a price of
                    // 100 has root 10, so with increment 0.25 the first multiple gives 10.25
                    // squared = 105.0625 and 9.75 squared = 95.0625, and the second gives 110.25
                    // and 90.25.
                    gannY = System.Math.Sqrt(fiboLocs[index].y);
                    gannY += (multipleIndex + 1) * gannIncrementSize;
                    valrinex.prochart.studies.Study.XY xy1 = new valrinex.prochart.studies.Study.XY
                        (fiboLocs[index].x, gannY * gannY);
                    FiboGannPercent.GannPoint gp1 = new FiboGannPercent.GannPoint();
                    gp1.xy = xy1;
                    gp1.description = descriptions[index];
                    gannValuesVector.Add(gp1);
                    gannY = System.Math.Sqrt(fiboLocs[index].y);
                    gannY -= (multipleIndex + 1) * gannIncrementSize;
                    valrinex.prochart.studies.Study.XY xy2 = new valrinex.prochart.studies.Study.XY
                        (fiboLocs[index].x, gannY * gannY);
                    FiboGannPercent.GannPoint gp2 = new FiboGannPercent.GannPoint();
                    gp2.xy = xy2;
                    gp2.description = descriptions[index];
                    gannValuesVector.Add(gp2);
                }
            }
        }
    }


    /// <summary>
    /// Reads the x of a zigzag point. The parameter hides the inherited displayVector of the same
    /// name, and callers pass that list.
    /// </summary>
    private double XValueAt(System.Collections.ArrayList displayVector, int index)
    {
        return ((valrinex.prochart.studies.Study.XY)displayVector[index]).x;
    }

    public override void Draw(net.awt.Graphics g, bool pctChange)
    {
        // On the first draw only, it caches the chart and globals. The tooltip code below needs
        // them for its y flip and its pickable list.
        if (this.chart == null)
        {
            this.chart = dataHandler.panel.innerChart;
            globals = gc.GetGlobals();
            percentFormat.SetMaximumFractionDigits(3);
        }
        valrinex.prochart.chart.GeometryTransform transform = GetTransform();
        if (displayVector == null)
            Calculate();
        GetIndicator(indicatorNames[0]).Draw(g, transform);
        if (displayVector.Count > 0)
        {
            // Example: 7 zigzag points with the last leg finished give 6 confirmed points and a
            // developing array of 7 - 6 + 1 = 2. An unfinished last leg gives 5 and 3. The
            // developing line always begins at the last confirmed point.
            int confirmedSwings = displayVector.Count - 2;
            if (lastSegmentFinishedSwing)
                confirmedSwings++;
            double[] xArr = new double[confirmedSwings];
            double[] yArr = new double[confirmedSwings];
            {
                int i = 0;
                for (; i < xArr.Length; i++)
                {
                    valrinex.prochart.studies.Study.XY xy = (valrinex.prochart.studies.Study.XY)
                        displayVector[i];
                    xArr[i] = xy.x;
                    yArr[i] = xy.y;
                }
            }
            string[] label = new string[confirmedSwings];
            // The first point has no prior swing, so its label is blank.
            label[0] = "";
            {
                int i = 1;
                for (; i < xArr.Length; i++)
                {
                    double percentReversal = (yArr[i] - yArr[i - 1]) / yArr[i - 1];
                    label[i] = "Change:" + percentFormat.Format((object)percentReversal);
                }
            }
            // This hook does nothing here. It receives the same label arrays that the tooltips
            // read later, and the second call also passes the confirmed prices.
            AddRetracementNotes(label, yArr, null);
            double[] nextXArr = new double[displayVector.Count - confirmedSwings + 1];
            double[] nextYArr = new double[nextXArr.Length];
            nextXArr[0] = xArr[xArr.Length - 1];
            nextYArr[0] = yArr[yArr.Length - 1];
            {
                int i = confirmedSwings;
                int j = 1;
                for (; i < displayVector.Count; i++, j++)
                {
                    valrinex.prochart.studies.Study.XY xy = (valrinex.prochart.studies.Study.XY)
                        displayVector[i];
                    nextXArr[j] = xy.x;
                    nextYArr[j] = xy.y;
                }
            }
            string[] nextLabel = new string[nextYArr.Length];
            // nextYArr[0] is the last confirmed price, so this first developing label always shows
            // zero change.
            nextLabel[0] = "Change:" + percentFormat.Format((object)((nextYArr[0] - yArr[yArr.Length 
                - 1]) / yArr[yArr.Length - 1]));
            {
                int i = 1;
                for (; i < nextLabel.Length; i++)
                {
                    double percentReversal = (nextYArr[i] - nextYArr[i - 1]) / nextYArr[i - 1];
                    nextLabel[i] = "Change:" + percentFormat.Format((object)percentReversal);
                }
            }
            AddRetracementNotes(nextLabel, nextYArr, yArr);
            net.awt.Point[] xyArr = transform.PointList(xArr, yArr);
            gc.DrawPolyline(g, xyArr);
            {
                for (int i = 1; i < xyArr.Length; i++)
                {
                    // Pickable coordinates are stored as GetMaxY() minus the transformed y, the
                    // same flip that DrawDiamonds applies, so all hit tests share one convention.
                    net.awt.Point p1 = new net.awt.Point(xyArr[i - 1].x, globals.GetMaxY() - 
                        xyArr[i - 1].y);
                    net.awt.Point p2 = new net.awt.Point(xyArr[i].x, globals.GetMaxY() - xyArr
                        [i].y);
                    FiboGannPercent.TooltipItem ti = new FiboGannPercent.TooltipItem(this, p1, 
                        p2, "Confirmed Swing|" + label[i]);
                    this.chart.GetPickables().Add(ti);
                }
            }
            xyArr = transform.PointList(nextXArr, nextYArr);
            gc.SetLineColor(net.awt.Color.yellow);
            gc.DrawPolyline(g, xyArr);
            {
                // Developing segments start at i = 1, so every segment gets a tooltip, including
                // the one joined to the last confirmed point.
                for (int i = 1; i < xyArr.Length; i++)
                {
                    net.awt.Point p1 = new net.awt.Point(xyArr[i - 1].x, globals.GetMaxY() - 
                        xyArr[i - 1].y);
                    net.awt.Point p2 = new net.awt.Point(xyArr[i].x, globals.GetMaxY() - xyArr
                        [i].y);
                    FiboGannPercent.TooltipItem ti = new FiboGannPercent.TooltipItem(this, p1, 
                        p2, "Developing Swing|" + nextLabel[i]);
                    this.chart.GetPickables().Add(ti);
                }
            }
        }
        // When BuildProjectionPoints returned early for the confirmed anchor, this returns before
        // drawing any diamond, developing ones included.
        if (confirmedSwingValuesVector == null || confirmedSwingValuesVector.Count == 0)
            return;
        // Four fill colors tell apart the confirmed plain, confirmed Gann, developing plain and
        // developing Gann diamonds.
        gc.SetFillColor(new net.awt.Color(255));
        DrawDiamonds(g, new ILOG.J2CsMapping.Collections.IteratorAdapter(confirmedSwingValuesVector
            .GetEnumerator()), transform);
        gc.SetFillColor(new net.awt.Color(102 * 256));
        DrawDiamonds(g, new ILOG.J2CsMapping.Collections.IteratorAdapter(confirmedSwingValuesGannVector
            .GetEnumerator()), transform);
        gc.SetFillColor(new net.awt.Color(15096832));
        DrawDiamonds(g, new ILOG.J2CsMapping.Collections.IteratorAdapter(pendingSwingValuesVector
            .GetEnumerator()), transform);
        gc.SetFillColor(new net.awt.Color(65535));
        DrawDiamonds(g, new ILOG.J2CsMapping.Collections.IteratorAdapter(pendingSwingValuesGannVector
            .GetEnumerator()), transform);
    }

    public virtual void AddRetracementNotes(string[] stringArr, double[] yArr
        , double[] priorYArr)
    {
    }

    private void DrawDiamonds(net.awt.Graphics g, ILOG.J2CsMapping.Collections.IIterator e, valrinex.prochart.chart.GeometryTransform
         t)
    {
        gc.SetMarkerStyle(Gc.MK_DIAMOND);
        while (e.HasNext())
        {
            object tmpObject = e.Next();
            // Null entries and entries that are not GannPoint are skipped.
            if (tmpObject != null && tmpObject is FiboGannPercent.GannPoint)
            {
                FiboGannPercent.GannPoint tmp = (FiboGannPercent.GannPoint)tmpObject;
                valrinex.prochart.studies.Study.XY fibo_gann = tmp.xy;
                net.awt.Point pfg = t.Point(fibo_gann.x, fibo_gann.y);
                diamondPoint[0] = pfg;
                gc.DrawPolymarker(g, diamondPoint);
                // An 8 by 8 hit box centered on the marker, in the flipped y used by all
                // pickables.
                net.awt.Rectangle range = new net.awt.Rectangle(pfg.x - 4, globals.GetMaxY
                    () - (pfg.y + 4), 8, 8);
                FiboGannPercent.TooltipItem ti = new FiboGannPercent.TooltipItem(this, range, 
                    tmp.description);
                this.chart.GetPickables().Add(ti);
            }
        }
    }

    public override void ClearDisplayValues()
    {
        displayVector = null;
    }

    /// <summary>
    /// Pairs a chart position with the tooltip text of the projection that produced it.
    /// </summary>
    internal class GannPoint
    {
        internal valrinex.prochart.studies.Study.XY xy;

        internal string description;
    }

    /// <summary>
    /// A hover target registered with the chart. It is either a rectangle around a diamond or a
    /// line segment of the swing path, and Contains checks the rectangle first.
    /// </summary>
    public class TooltipItem : valrinex.prochart.Pickable
    {
        private FiboGannPercent outer_FiboGannPercent;

        internal net.awt.Rectangle rect;

        internal net.awt.Point[] line = null;

        internal string description;

        public virtual void SetWindow(int id)
        {
        }

        internal TooltipItem(FiboGannPercent fiboGannPercent, net.awt.Rectangle rect_0, string
             description_1)
        {
            outer_FiboGannPercent = fiboGannPercent;
            rect = rect_0;
            description = description_1;
        }

        internal TooltipItem(FiboGannPercent fiboGannPercent, net.awt.Point p1, net.awt.Point
             p2, string description_0)
        {
            outer_FiboGannPercent = fiboGannPercent;
            line = new net.awt.Point[] { p1, p2 };
            description = description_0;
        }

        /// <summary>
        /// Replaces any earlier segment. A rectangle, if set, still takes precedence in Contains.
        /// </summary>
        public void AddLine(net.awt.Point p1, net.awt.Point p2)
        {
            net.awt.Point[] tmp;
            tmp = new net.awt.Point[] { p1, p2 };
            this.line = tmp;
        }

        public virtual bool Contains(net.awt.Point p)
        {

            if (rect != null)
                return rect.Contains(p);
            else
            {
                if (line == null)
                    return false;
                // A cheap bounding-box rejection runs before the distance test.
                int xMax = System.Math.Max(line[0].x, line[1].x);
                int yMax = System.Math.Max(line[0].y, line[1].y);
                int xMin = System.Math.Min(line[0].x, line[1].x);
                int yMin = System.Math.Min(line[0].y, line[1].y);
                if (p.x > xMax || p.x < xMin || p.y > yMax || p.y < yMin)
                    return false;
                //now set up the procedure to tell if the point is on the line segment!
                //i.e. is the point on the same line as the endpoints
                valrinex.prochart.studies.Study.XY pt = new valrinex.prochart.studies.Study.XY(
                    line[0].x, line[0].y);
                valrinex.prochart.studies.Study.XY pt1 = new valrinex.prochart.studies.Study.XY(
                    line[1].x, line[1].y);
                valrinex.prochart.studies.Study.XY pt2 = new valrinex.prochart.studies.Study.XY(
                    p.x, p.y);
                // For a point on the segment, the distances to both ends add up to the segment
                // length; up to 2 pixels extra is allowed. Example: ends (0,0) and (10,10) with
                // point (5,6) give 7.81 + 6.40 = 14.21, which is within 14.14 + 2, so it hits.
                double dst0 = System.Math.Sqrt((pt.x - pt2.x) * (pt.x - pt2.x) + (pt.y - pt2.y
                    ) * (pt.y - pt2.y));
                double dst1 = System.Math.Sqrt((pt1.x - pt2.x) * (pt1.x - pt2.x) + (pt1.y - pt2
                    .y) * (pt1.y - pt2.y));
                double dstPts = System.Math.Sqrt((pt1.x - pt.x) * (pt1.x - pt.x) + (pt1.y - pt
                    .y) * (pt1.y - pt.y));
                if (dst0 + dst1 > dstPts + 2d)
                    return false;
                return true;
            }
        }

        public virtual string GetDescription()
        {
            // Joins the study name to the description with "|", the same separator the
            // descriptions already use between their parts.
            System.String studyName = outer_FiboGannPercent.GetName();
            return studyName + "|" + description;
        }

        public virtual void Highlight(net.awt.Graphics g)
        {
        }

        public virtual void Draw(net.awt.Graphics g)
        {
        }
    }
}
}
