/*
 * Draws one or more oscillators in a panel that shares the price chart's time axis and copies the
 * style of its y axis. With one oscillator, the y axis takes that oscillator's own range and label
 * setting, and the oscillator is drawn clipped, together with its alternate labels and legend.
 * With several, the axis is drawn once as 0 to 1 in percent, and each oscillator is rescaled to
 * its own range before it is drawn, so all of them fill the same height.
 */
using ILOG.J2CsMapping.Collections;
using ILOG.J2CsMapping.Text;
using net.awt;

namespace valrinex.prochart.chart
{
    /// <summary> OscillatorWindow: a window which can display multiple oscillators in
    /// a shared x axis.
    /// 
    /// </summary>
    public class OscillatorWindow:ChartWindow
    {
        internal DummyFormat pctFormat = null;
        internal DummyFormat yAxisFormat = null;

        internal OscillatorWindow(DateTimeAxis xAxis, Axis priceAxis, valrinex.prochart.studies.Oscillator o)
        {
            // share x axis and create a new oscilator y axis based on the primary price
            // y axis

            Init(xAxis);
            // mirror them
            yAxis.gridVis = priceAxis.gridVis;
            // Grid visibility, the Gcs, the dash setting and the label font are copied from the
            // price axis, so both panels look alike.
            yAxis.gridGc = priceAxis.gridGc;
            yAxis.lineGc = priceAxis.lineGc;
            yAxis.dashedGrids = priceAxis.dashedGrids;
            yAxis.labelFont = priceAxis.GetLabelFont();

            // The first oscillator is added here, so the panel always starts with one.
            AddOscillator(o);
        }

        /// <summary>
        /// Draws just the oscillator.
        /// </summary>
        public override void Draw(net.awt.Graphics g)
        {
            // The percent and number formats are created on the first Draw, using Strings.locale.
            if (pctFormat == null)
                InitFormats();
            base.Draw(g);

            timeAxis.plotarea = plotarea;

            int left = GetLeftEdge();
            int top = GetRawTopEdge();
            Point pt = new Point(left, top + 12);
            g.SetFont(styleConstants.GetMediumTextFont());

            if (hasTimeAxis)
                timeAxis.Draw(g);
            else if (timeAxis.gridVis)
                // Draw the grids even if the time axis itself isn't drawn.
                timeAxis.DrawGrids(g);

            DrawBackgroundObjects(g);

            // Draw the oscillators.
            System.Collections.IEnumerator enm = studies.GetEnumerator();
            // More than one study switches to the shared 0..1 percent axis; a single study keeps
            // its own range.
            bool fCombinedAxes = studies.Count > 1;

            if (fCombinedAxes)
            {
                // The axis is drawn once as 0..1 before the loop below rescales it for each
                // oscillator.
                yAxis.SetAxisStart(0d);
                yAxis.SetAxisEnd(1d);
                yAxis.SetLabelFormat(pctFormat);
                yAxis.Draw(g);
            }
            else
            {
                valrinex.prochart.studies.Oscillator os = (valrinex.prochart.studies.Oscillator) studies[0];
                // Label visibility, axis range and axes all come from the single oscillator.
                yAxis.SetLabelVis(os.GetShowAxisLabels());

                os.yAxis = yAxis;
                os.xAxis = timeAxis;
                os.styleConstants = styleConstants;

                yAxis.SetAxisStart(os.GetAxisLow());
                yAxis.SetAxisEnd(os.GetAxisHigh());
                yAxis.Draw(g);
                os.Draw(GetClippedWindow(g));
                // Alternate labels go 10 pixels right of the plot's right edge, spanning its top
                // to its bottom.
                os.DrawAlternateLabels(g, GetRightEdge() + 10, GetTopEdge(), GetBottomEdge());
                if (drawingVisible)
                    DrawForegroundObjects(g);
                os.DrawLegend(g, pt);
                return;
            }

            while (enm.MoveNext())
            {
                valrinex.prochart.studies.Oscillator os = (valrinex.prochart.studies.Oscillator) enm.Current;
                // Each oscillator gets its own low and high and a fresh Scale, so different ranges
                // share the panel height; these draw on the unclipped Graphics.
                yAxis.SetAxisStart(os.GetAxisLow());
                yAxis.SetAxisEnd(os.GetAxisHigh());
                yAxis.Scale();
                os.SetAxes(timeAxis, yAxis);
                os.Draw(g);

                int width = os.DrawLegend(g, pt);
                // Legends run left to right with 20 pixels between them.
                pt.x += width + 20;
            }
            if (drawingVisible)
                DrawForegroundObjects(g);
        }

        private void InitFormats()
        {
            pctFormat = DummyFormat.GetPercentInstance(Strings.locale);
            yAxisFormat = DummyFormat.GetInstance(Strings.locale);
        }

        public void AddOscillator(valrinex.prochart.studies.Oscillator o)
        {
            o.SetAxes(timeAxis, yAxis);
            studies.Add(o);
        }

        public override void DrawValueBox(net.awt.Graphics g, Point loc, int bar)
        {
            DrawValueBox(g, loc, bar, false);
        }
    }
}
