/*
 * Derives an overlay series from another indicator of the same study, or draws a fixed horizontal
 * line or a fill between two indicators, and saves its settings to a ';'-separated string and
 * reads them back. A new instance picks a parent from the study and takes a numbered display name
 * and line defaults. Calculate then turns the parent's displayValues into this indicator's
 * displayValues, using the chosen average and offset and blanking the lead-in. Loading stores only
 * the parent's name, so the parent object is looked up from parentStudy the next time Calculate
 * runs, which must come after the study's indicators exist.
 */
using System;
using System.Xml.Serialization;
using ILOG.J2CsMapping.Collections;
using ILOG.J2CsMapping.Util;
using net.awt;

namespace valrinex.prochart.studies
{
	/// <summary> MetaIndicators are those wonderful derivative indicators that aren't an integral part of the values in a chart's dataset.</summary>
	public class MetaIndicator:Indicator
	{
		/// <summary> Simple Moving Average style of meta indicator </summary>
		public const int SMA = 0;
		/// <summary>Exponential Moving Average style of meta indicator</summary>
		public const int EMA = 1;
		/// <summary> Weighted Average style of meta indicator </summary>
		public const int WMA = 2;
		/// <summary> Wilders Average style of meta indicator </summary>
		public const int WILDERS = 3;
		/// <summary> Linear Regression style of meta indicator </summary>
		public const int LINEAR_REGRESSION = 4;
		/// <summary> Double Exponential Moving Average style of meta indicator </summary>
		public const int DEMA = 5;
		/// <summary> Triple Exponential Moving Average  style of meta indicator </summary>
		public const int TMA = 6;
		/// <summary> Horizontal Line style of meta indicator </summary>
		public const int HORIZONTAL_LINE = 7;
		/// <summary> Fill between style of meta indicator </summary>
		public const int FILL_SPAN = 8;
		
		/// <summary> An array of human-readable names of MetaIndicators.  In general, the types of MetaIndicators have
		/// a one-to-one correspondence to elements in this array.  (Exceptions are 
		/// simply "MA" averages, which all use the same element.)  
		/// <code>names[x]</code> is the name for the metaindicator type defined
		/// by the constant declaration <code>x</code>.
		/// </summary>
		internal System.String[] names = new System.String[]{Strings.GetString("MetaIndicator.metaStyle1"), Strings.GetString("MetaIndicator.metaStyle2"), Strings.GetString("MetaIndicator.metaStyle3"), Strings.GetString("MetaIndicator.metaStyle4"), Strings.GetString("MetaIndicator.metaStyle5"), Strings.GetString("MetaIndicator.metaStyle6"), Strings.GetString("MetaIndicator.metaStyle7"), Strings.GetString("MetaIndicator.metaStyle8"), Strings.GetString("MetaIndicator.metaStyle9")};
		
		/// <summary>
		/// Y value that a HORIZONTAL_LINE draws and returns at every index; it is written to and
		/// read from the save string for every type.
		/// </summary>
		public double horizontalLineValue = 0;
	
		/// <summary> Constructs a meta indicator of the given calculation type. </summary>
		public MetaIndicator(Study s, int calculationType_0):this(s)
		{
			// The chained constructor already picked a parent and ran InitStyles while
			// calculationType was still SMA, so the type is set here and the styles and name are
			// redone for it.
			calculationType = calculationType_0;
			
			// Linear regression starts at a length of 14 instead of the field's default of 20.
			if (calculationType_0 == LINEAR_REGRESSION)
				maLength = 14;
				
			if (calculationType_0 == HORIZONTAL_LINE)
			{
				if(s != null)
				{//A Horizontal Line defaults to the center of the bottom yAxis
					//so as to be visible as a default at startup.
					horizontalLineValue = s.yAxis.GetAxisStart() + 
						(s.yAxis.GetAxisEnd() - s.yAxis.GetAxisStart()) / 2;
				}
			}	
						
			// The name is built from names[type] and the meta indicators already in parentStudy,
			// so the type must be a valid index into names.
			SetName(GetQualifiedName(calculationType_0));
			color = null;
			InitStyles();
		}
		
		/// <summary> Length, in datums, of averaging indicators</summary>
		public int maLength = 20;
		/// <summary> Lag in datums of averaging indicators. 
		/// </summary>
		public int maOffset = 0;
		
		/// <summary> The indicator behind this one.
		/// </summary>
		protected internal Indicator parentIndicator = null;
		
		/// <summary> The name of this indicator's parent, stored in case the parentIndicator
		/// hasn't been set up yet when we start trying to compute.
		/// </summary>
		protected internal System.String parentIndicatorName = null;
		
		/// <summary> The computational style of this meta indicator.  
		/// </summary>
		public int calculationType = SMA;
		
		/// <summary> Constructs a meta indicator whose parent is the first indicator
		/// of the study that is not a horizontal line.
		/// </summary>
		public MetaIndicator(Study s):base(s)
		{
			// With no study there is nothing to choose a parent from, so the parent stays null and
			// neither needsRecalc nor InitStyles runs here.
			if (s == null)
				return;
			IIterator it = new IteratorAdapter(s.indicators.GetEnumerator());
			while (it.HasNext())
			{
				Indicator i = (Indicator) it.Next();
				// Horizontal lines are never chosen; among the rest only the first becomes the
				// parent, and the continue skips every later one.
				if (!(i is HorizontalLine))
				{
					if (parentIndicator != null)
					{
						continue;
					}
					
					parentIndicator = i;
					parentIndicatorName = i.name;
				}
			}
			// Flags the study so that the new indicator gets computed.
			s.needsRecalc = true;
			InitStyles();
		}
		
		private void  InitStyles()
		{
			// Line style and palette slot depend on the type; FILL_SPAN keeps whatever lineStyle
			// it already had.
			if (calculationType == HORIZONTAL_LINE)
			{
				lineStyle = 1;
				colorIndex = 4;
			}
			else if (calculationType == FILL_SPAN)
			{
				colorIndex = 12;
			}
			else
			{
				lineStyle = 2;
				colorIndex = 17;
			}

			// The palette color is applied only when no color is set yet, so a color that is
			// already present is kept.
			if (color == null)
				color = GetPaletteColors()[colorIndex];
		}
		
		/// <summary> Sets this metaindicator's parent.  Note that this naturally only works properly
		/// if the parent indicator has already been instantiated.  This usually happens
		/// indirectly through the command processor.
		/// </summary>
		/// <param name="ind">The proposed parent indicator.</param>
		public void  SetParentIndicator(Indicator ind)
		{
			// Stores both the object and its name, so GetSaveString and a later Calculate agree on
			// the same parent.
			parentIndicator = ind;
			parentIndicatorName = ind.GetName();
		}
		
		/// <summary> Gets the name of this metaindicator's parent.</summary>
		public System.String GetParentIndicatorName()
		{
			return parentIndicatorName;
		}
		
		/// <summary> Precomputes this meta-indicator.</summary>
		public void  Calculate()
		{
			// HORIZONTAL_LINE and FILL_SPAN (7 and 8) produce no computed series, and without a
			// parent name there is nothing to average.
			if (calculationType >= MetaIndicator.HORIZONTAL_LINE)
				return;
			if (parentIndicatorName == null)
				return;
			
			if (parentIndicator == null)
			{
				//parentIndicatorName exists (not null) but parentIndicator
				//has not been set (yet)
				parentIndicator = parentStudy.GetIndicator(parentIndicatorName);
			}
			
			// When the parent's style is 8, the previous displayValues are left as they are.
			if (parentIndicator.style == 8)
				return;
			
			switch (calculationType)
			{
				
				case SMA: 
					displayValues = Utilities.GetSAverages(parentIndicator.displayValues, maLength); break;
				
				
				case WMA: 
					displayValues = Utilities.GetWAverages(parentIndicator.displayValues, maLength); break;
				
				
				case EMA: 
					displayValues = Utilities.GetXAverages(parentIndicator.displayValues, maLength); break;
				
				
				case WILDERS: 
					displayValues = Utilities.GetWildersAverages(parentIndicator.displayValues, maLength); break;
				
				
				case DEMA: 
					displayValues = Utilities.GetDEMA(parentIndicator.displayValues, maLength); break;
				
				
				case TMA: 
					displayValues = Utilities.GetTEMA(parentIndicator.displayValues, maLength);
					break;
				
				
				case LINEAR_REGRESSION: 
					displayValues = Utilities.GetRegressionValues(parentIndicator.displayValues, maLength);
					break;
				}
			
			// Any offset is applied after averaging, shifting the whole averaged series by
			// maOffset datums through Utilities.OffsetArray.
			if (maOffset != 0)
				displayValues = Utilities.OffsetArray(displayValues, maOffset);
			
            // The lead-in where the average is not yet defined is marked with NegativeInfinity,
            // the missing-value marker the chart's series use. For maLength 20 and maOffset 3, the
            // first 23 entries are blanked, capped at the array length.
            for (int j = 0; j < maLength + maOffset && j < displayValues.Length; j++)
            {
				displayValues[j] = System.Double.NegativeInfinity;
			}
		}
		
		/// <summary>
		/// Horizontal lines are drawn here directly, from index 0 to the display count at
		/// horizontalLineValue; every other type uses the base indicator drawing.
		/// </summary>
		public override void  Draw(Graphics g, valrinex.prochart.chart.GeometryTransform t)
		{
			if (calculationType == HORIZONTAL_LINE)
			{
				// Style 4 suppresses drawing of the line entirely.
				if (style == 4)
					return;
				
				parentStudy.gc.SetLineColor(GetColor());
				parentStudy.gc.SetLineWidth(lineWidth);
				net.awt.Point hlStartPoint = t.Point(0, horizontalLineValue);
				net.awt.Point hlEndPoint = 
					t.Point(parentStudy.dataHandler.GetDisplayCount(), horizontalLineValue);
				// Maps this indicator's lineStyle onto the graphics context's codes: 0 to -1, 1 to
				// 0 and 2 to 1. Any other value leaves the context's current style in place.
				switch (lineStyle)
				{
					case SOLID: 
						parentStudy.gc.SetLineStyle(valrinex.prochart.chart.Gc.LINE_SOLID); break;

					case DOTTED: 
						parentStudy.gc.SetLineStyle(valrinex.prochart.chart.Gc.LINE_DOT); break;

					case DASHED: 
						parentStudy.gc.SetLineStyle(valrinex.prochart.chart.Gc.LINE_DASH); break;
				}

                parentStudy.gc.DrawLine(g, hlStartPoint, hlEndPoint);
			}
			else
				base.Draw(g, t);
		}
		
		public override System.String GetSaveString()
		{
			// Produces '^' followed by the t, ml, mo and v tokens, then the parent tokens, then
			// the base indicator's string. An SMA of length 20 with parent X saves as
			// ^t0;ml20;mo0;v0;piX; followed by the base part.
			System.Text.StringBuilder ret = new System.Text.StringBuilder("^");  // '^' indicates meta Indicator
			ret.Append("t" + calculationType + ";");		
			ret.Append("ml" + maLength + ";");		
			ret.Append("mo" + maOffset + ";");	

			ret.Append("v" + horizontalLineValue + ";");	
						
			if(calculationType == FILL_SPAN)
			{
				// A fill span without both names is not saved at all: an empty string is returned.
				if (fillBetweenIndicatorOneName == null || fillBetweenIndicatorTwoName == null)
					return "";
				if (fillBetweenIndicatorOne == null)
					fillBetweenIndicatorOne = parentStudy.GetIndicator(fillBetweenIndicatorOneName);
				// The second fill indicator is always looked up again by name, while the first is
				// looked up only when it is not yet resolved.
				fillBetweenIndicatorTwo = parentStudy.GetIndicator(fillBetweenIndicatorTwoName);
				ret.Append("pi" + fillBetweenIndicatorOne.GetName() + ";");
				ret.Append("p2" + fillBetweenIndicatorTwo.GetName() + ";");
			}
			else if (calculationType != HORIZONTAL_LINE) //Horizontal lines have no parent.
			{
				ret.Append("pi" + parentIndicator.GetName() + ";");		
			}
			System.String s = base.GetSaveString();
			
			return ret.ToString() + s;
		}
		
		
		/// <summary>
		/// Strings without the leading '^' are ignored. The same remainder goes to the base class
		/// first and is then scanned here for this class's own tokens.
		/// </summary>
		public override void  SetPropertiesFromSaveString(System.String propertyDefs)
		{
			if (!propertyDefs.StartsWith("^"))
				return ;
			
			propertyDefs = propertyDefs.Substring(1); // eat the ^
			
			base.SetPropertiesFromSaveString(propertyDefs);
			
			StringTokenizer defs = new StringTokenizer(propertyDefs, ";");
			
			while (defs.HasMoreTokens())
			{
				System.String s = defs.NextToken();
				if (s.StartsWith("t"))
				{
					// Changing the type renames the indicator and keeps the name in
					// defaultProperties in step with it.
					calculationType = System.Int32.Parse(s.Substring(1));
					SetName(GetQualifiedName(calculationType));
					
					if (defaultProperties != null)
						defaultProperties.name = this.name;
					
				}
				else if (s.StartsWith("ml"))
					maLength = System.Int32.Parse(s.Substring(2));
				else if (s.StartsWith("mo"))
					maOffset = System.Int32.Parse(s.Substring(2));
				else if (s.StartsWith("v"))
					horizontalLineValue = Double.Parse(s.Substring(1), NumberFormatProvider.NumberFormat);
				else if (s.StartsWith("pi"))
					//store the name for later use instead of
					//getting a real parentIndicator off the parentStudy here
					parentIndicatorName = s.Substring(2);
				else if (s.StartsWith("p2"))
					//store the name for later use
					fillBetweenIndicatorTwoName = s.Substring(2);
			}
			
			// For a fill span the pi token holds the first indicator's name, so it is copied into
			// fillBetweenIndicatorOneName; parentIndicatorName still keeps it as well.
			if (calculationType == FILL_SPAN)
			{
				fillBetweenIndicatorOneName = parentIndicatorName;
			}
		}
		
		/// <summary>
		/// Counts the meta indicators in parentStudy whose names already start with the base name
		/// and appends that count. With two existing matches the result is the base name followed
		/// by (2); with none it is the bare base name.
		/// </summary>
		private System.String GetQualifiedName(int calculationType_0)
		{
			System.String baseName = names[calculationType_0];
			IIterator it = new IteratorAdapter(parentStudy.metaIndicators.GetEnumerator());
			int numMatching = 0;
			while (it.HasNext())
			{
				MetaIndicator mi = (MetaIndicator) it.Next();
				if (mi.GetName().StartsWith(baseName))
				{
					numMatching++;
				}
			}
			if (numMatching != 0)
				baseName = baseName + "(" + numMatching + ")";
			return baseName;
		}
		
		public override double ValueAtIndex(int index)
		{
			// A horizontal line has the same value at every index.
			if (calculationType == HORIZONTAL_LINE)
			{
				return horizontalLineValue;
			}
			else
				return base.ValueAtIndex(index);
		}
	}
}
