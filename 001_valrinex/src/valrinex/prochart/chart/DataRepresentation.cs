/*
 * Abstract base for a chart representation that holds the plot area, globals, two axes, data
 * handler and drawing context it paints with, and keeps them consistent. Setting globals pushes
 * the same instance to both axes, the gc and the plot area, while the axis setters configure an
 * axis with the current globals and plot area before storing it. Subclasses call SetupBarWidths to
 * get a per-bar width from the visible date range and use TrimArray to keep the tail of a series.
 */
using System;
using valrinex.prochart.ui;
using net.awt;
using net.awt.image;
using PColor = net.awt.Color;

namespace valrinex.prochart.chart
{
    /*
     * Defines behavior for the actual display of data, handling the 
     * internal mechanisms and delegating drawing to the gc class. This
     *  class abstracts all of the first level arithmetic the classes 
     *  inheriting it will need.
     */
    [Serializable]
    public abstract class DataRepresentation
    {
        /*
         * Column identifiers. To use different columns, set the
         * drawItem member to one of the columns. 
         */
        public const int CLOSE = 0;
        public const int OPEN = 1;
        public const int HIGH = 2;
        public const int LOW = 3;
        public const int TYPICAL = 4;
        public const int VOLUME = 5;
        protected internal Plotarea plotarea;
        protected internal Globals globals;
        protected internal Axis xAxis;
        protected internal Axis yAxis;
        protected internal DataHandler dataHandler;
        public Gc gc;
        protected internal bool useUpDownColors = false;
        /// <summary>
        /// Width per bar computed by SetupBarWidths; stays 0 until that runs with a date axis.
        /// </summary>
        public int spacePerBar = 0;
        internal int drawItem = 0;
       
        internal StyleConstants styleConstants;

        public abstract void Draw(Graphics g);

        /* Returns the DataHandler instance associated with this DataRepresentation. */
        public DataHandler GetDataHandler()
        {
            return dataHandler;
        }

        /*
         * Turns on "advanced coloring" which allows the color of the values to 
         * be indicative of the previous day's value.  
         */
        public void SetUseUpDownColors(bool tf)
        {
            useUpDownColors = tf;
        }

        /* Returns the xAxis instance that is used by the DataRepresentation. */
        public Axis GetXAxis()
        {
            return xAxis;
        }

        /* Returns the yAxis instance that is used by the Data Representation. */
        public Axis GetYAxis()
        {
            return yAxis;
        }

        /* Sets the globals instance used by the DataRepresentation. This is also 
         * propagated to the axes and the gc. */
        public void SetGlobals(Globals g)
        {
            // A null argument is ignored and the current globals stay. Both axes and the plot area
            // must already be set, since they are updated without null checks; a null gc is
            // skipped.
            if (g == null) return;
            globals = g;
            xAxis.SetGlobals(g);
            yAxis.SetGlobals(g);
            if (gc != null) gc.globals = g;
            plotarea.globals = g;
        }

        /* Sets the xAxis instance of the DataRepresentation. This also sets up
         * the axis correctly, associating it with the plotarea, Globals and 
         * specifying that it is the xAxis. */
        public void SetXAxis(Axis ax)
        {
            // The axis takes whatever globals and plot area are held at this moment; a later
            // SetGlobals updates it again.
            ax.SetGlobals(globals);
            ax.SetPlotarea(plotarea);
            ax.SetIsXAxis(true);
            xAxis = ax;
        }

        /* Sets the yAxis instance of the DataRepresentation. This also sets
         * up the axis correctly, associating it with the plotarea, Globals and 
         * specifying that it is the yAxis. */
        public void SetYAxis(Axis ax)
        {
            ax.SetGlobals(globals);
            ax.SetPlotarea(plotarea);
            ax.SetIsXAxis(false);
            yAxis = ax;
        }

        /*
         * Sets the spacePerBar member to a new value calculated from the
         * visible bar range of the date axis and the plotarea width. 
         */
        protected internal void SetupBarWidths()
        {
            // Other axis types leave spacePerBar unchanged.
            if (xAxis is DateTimeAxis)
            {
                DateTimeAxis dateAxis = (DateTimeAxis)xAxis;
                int startIndex;
                // Without a clipped range the full span is used: bar 0 through the display count
                // plus the bars reserved after the data.
                if (dateAxis.clippedStartIndex.HasValue) startIndex = dateAxis.clippedStartIndex.Value;
                else startIndex = 0;
                int endIndex;
                if (dateAxis.clippedEndIndex.HasValue) endIndex = dateAxis.clippedEndIndex.Value;
                else endIndex = dataHandler.GetDisplayCount() + dataHandler.GetAfterBars().Length;

                int count = endIndex - startIndex;
                if (count == 0) return;
                // If maxX times (urX - llX) comes to 600 and 100 bars are in range, spacePerBar is
                // 6; fractional results are truncated toward zero.
                spacePerBar = (int)(globals.maxX * (plotarea.urX - plotarea.llX) / count);
            }
        }

        /// <summary>
        /// Returns a new array holding the last size values of ins0; for example [1,2,3,4,5] with
        /// size 2 gives [4,5]. size must not exceed ins0's length, and a null input gives null.
        /// </summary>
        internal double[] TrimArray(double[] ins0, int size)
        {
            if (ins0 == null) return null;
            double[] tmp = new double[size];
            Array.Copy(ins0, ins0.Length - size, tmp, 0, size);
            return tmp;
        }
    }
}
