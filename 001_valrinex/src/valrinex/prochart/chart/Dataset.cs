/*
 * Holds the points of one graphed series in an ArrayList of Datum, together with its name, its
 * label styling, and the Gc and Globals it shares with its points. The getters copy one field from
 * every point into a fresh array. The range methods scan the points and skip NegativeInfinity as a
 * gap. Methods marked synchronized lock on the instance, so two of them never run at the same time
 * on one dataset.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using ILOG.J2CsMapping.Collections;

namespace valrinex.prochart.chart
{
    /// <summary>
    /// Serves as a container for data values that will be
    /// displayed on a graph.
    /// 
    /// This class should never know about a DataRepresentation. 
    /// </summary>
    [Serializable]
    public class Dataset: ICloneable
    {
        public System.Collections.ArrayList GetData()
        {
            return this.data;
        }

        /// <summary>
        /// Index errors from the list reach the caller unchanged.
        /// </summary>
        public Datum GetDataElementAt(int where)
        {
            return (Datum)data[where];
        }

        public Gc GetGc()
        {
            return gc;
        }

        public Globals GetGlobals()
        {
            return globals;
        }

        public net.awt.Color GetLabelColor()
        {
            return labelColor;
        }

        public net.awt.Font GetLabelFont()
        {
            // Uses the dataset's own font first, then the globals default, then the shared Gc
            // default.
            if (labelFont != null)
            {
                return labelFont;
            }
            else if (globals != null)
            {
                return globals.GetDefaultFont();
            }
            else
            {
                return Gc.defaultFont;
            }
        }

        public String GetName()
        {
            return setName;
        }

        /// <summary>
        /// Returns a new array with the X values of all data points.
        /// </summary>
        /// <returns></returns>
        [MethodImpl(MethodImplOptions.Synchronized)]
        public double[] GetXValues()
        {
            // Each call allocates a new array, so callers can change it without touching the
            // points.
            double[] xVals = new double[data.Count];
            for (int i = 0; i < data.Count; i++)
                xVals[i] = (data[i] as Datum).x;
            return xVals;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        public double[] GetHighValues()
        {
            double[] vals = new double[data.Count];
            for (int i = 0; i < data.Count; i++)
                vals[i] = (data[i] as Datum).high;
            return vals;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        public double[] GetLowValues()
        {
            double[] vals = new double[data.Count];
            for (int i = 0; i < data.Count; i++)
                vals[i] = (data[i] as Datum).low;
            return vals;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        public double[] GetCloseValues()
        {
            double[] vals = new double[data.Count];
            for (int i = 0; i < data.Count; i++)
                vals[i] = (data[i] as Datum).close;
            return vals;
        }

        public double[] GetYValues()
        {
            // Returns close prices, not each Datum's y field.
            return GetCloseValues();
        }

        private double Max(double ins0, double cmp)
        {
            // A NegativeInfinity candidate is ignored, so a gap never becomes the maximum; if the
            // running value is NegativeInfinity, Math.Max lets any real candidate replace it.
            if (cmp == System.Double.NegativeInfinity)
                return ins0;
            else
                return System.Math.Max(ins0, cmp);
        }
 
        [MethodImpl(MethodImplOptions.Synchronized)]
        public double MaxX()
        {
            try
            {
                int sz = data.Count;
                // An empty list, or any failure during the scan, reports NegativeInfinity.
                if (sz == 0)
                    return System.Double.NegativeInfinity;
                double res = ((Datum)data[0]).x;
                for (int i = 1; i < sz; i++)
                    res = Max(res, ((Datum)data[i]).x);
                return res;
            }
            catch (System.Exception)
            {
                return System.Double.NegativeInfinity;
            }
        }

        public double MaxY()
        {
            int i;
            double result = System.Double.NegativeInfinity;
            try
            {
                int numPoints = data.Count;
                if (numPoints == 0)
                    return System.Double.NegativeInfinity;
                result = ((Datum)data[0]).high;
                for (i = 1; i < numPoints; i++)
                {
                    // Same scan as MaxX, but over the highs.
                    result = Max(result, ((Datum)data[i]).high);
                }
                return result;
            }
            catch (System.Exception)
            {
                return System.Double.NegativeInfinity;
            }
        }

        private double Min(double ins0, double cmp)
        {
            // Gaps on either side are ignored; e.g. lows NegativeInfinity, 5, 3 give 5 after the
            // first step and 3 after the second.
            if (cmp == System.Double.NegativeInfinity)
                return ins0;
            else if (ins0 == System.Double.NegativeInfinity)
                return cmp;
            else
                return System.Math.Min(ins0, cmp);
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        public double MinX()
        {
            try
            {
                int i, numPoints;
                // With an empty list this index throws, and the catch turns that into
                // NegativeInfinity.
                double res = ((Datum)this.data[0]).x;
                numPoints = this.data.Count;
                for (i = 1; i < numPoints; i++)
                    res = Min(res, ((Datum)data[i]).x);
                return res;
            }
            catch (System.Exception)
            {
                return System.Double.NegativeInfinity;
            }
        }
  
        [MethodImpl(MethodImplOptions.Synchronized)]
        public double MinY()
        {
            int i, numPoints;
            double min = System.Double.MaxValue;
            try
            {
                min = ((Datum)data[0]).low;
                numPoints = data.Count;
                for (i = 1; i < numPoints; i++)
                {
                    min = Min(min, ((Datum)data[i]).low);
                }
                // A result still at Double.MaxValue is reported as NegativeInfinity, the same
                // empty signal that MaxY gives.
                if (min == System.Double.MaxValue)
                    min = System.Double.NegativeInfinity;
                return min;
            }
            catch (System.Exception)
            {
                return System.Double.NegativeInfinity;
            }
        }
    	
        public void SetGc(Gc g)
        {
            gc = g;
            // The new Gc is pointed at this dataset's globals, so both draw against the same
            // screen settings.
            g.globals = globals;
        }

        public void SetGlobals(Globals g)
        {
            globals = g;
            // Both the dataset and its Gc switch to the new globals; points added earlier keep the
            // globals they were given.
            gc.globals = g;
        }

        public void SetLabelColor(net.awt.Color c)
        {
            labelColor = c;
        }

        public void SetLabelFont(net.awt.Font f)
        {
            labelFont = f;
        }

        public void SetName(String s)
        {
            setName = s;
        }

        //------------------ Data array stuff now.
	[MethodImpl(MethodImplOptions.Synchronized)]
	public void AddDatum(Datum d)
	{
		data.Add(d);
		// Each added point takes the dataset's current globals, replacing any it had.
		d.globals = globals;
	}
	
        internal System.Collections.ArrayList data = new System.Collections.ArrayList();
        internal String setName;
        internal Gc gc;
        internal Globals globals;
        internal net.awt.Color labelColor = net.awt.Color.black;
        internal net.awt.Font labelFont = null;
	internal const long serialVersionUID = 15L;
        
        public Dataset()
        {
            labelFont = Gc.defaultFont;
            // Globals is still null here, so the Gc has no globals until SetGlobals or SetGc
            // supplies them.
            gc = new Gc(globals);
        }

        public virtual System.Object Clone()
        {
            try
            {
                // MemberwiseClone is shallow, so the copy shares the data list, the Gc and the
                // globals with the original.
                return MemberwiseClone();
            }
            catch (System.Exception e)
            {
                System.Console.Error.WriteLine(e.StackTrace);
                return null;
            }
        }
    }
	
}
