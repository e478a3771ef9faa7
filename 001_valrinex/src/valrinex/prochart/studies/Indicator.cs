/*
 * Represents one plotted series of a study, along with its drawing settings and value queries.
 * Draw picks the visible bar range from the date axis. It then either shades the band between two
 * other series of the same study, or renders displayValues in the chosen style through the study's
 * shared Gc. Settings round-trip through a semicolon-separated save string that records only
 * values differing from defaultProperties. Value, min/max and crossing methods read displayValues,
 * so SetValues (or a calculation) must run before them.
 */
using System;
using System.Collections;
using ILOG.J2CsMapping.Util;
using valrinex.prochart;
using valrinex.prochart.chart;
using net.awt;

namespace valrinex.prochart.studies
{
	/// <summary>
	/// Style codes go in style, line codes in lineStyle and fill codes in spanFillStyle; the three
	/// sets reuse the same small integers.
	/// </summary>
	public class Indicator:valrinex.prochart.alerts.Measurable, System.ICloneable
	{
		public const int NONE = - 1;
		public const int LINE = 0;
		public const int BAR = 1;
		public const int MOUNTAIN = 2;
		public const int DOT = 3;
		public const int INVISIBLE = 4;
		public const int STEP = 5;
		public const int HISTOGRAM = BAR;
		/// <summary>
		/// Never stored in style by this class; GetStyle reports it when both span series are
		/// resolved, and Draw's switch has no case for it.
		/// </summary>
		public const int FILL_SPAN = 6;
		public const int SOLID = 0;
		public const int DASHED = 1;
		public const int DOTTED = 2;
		public const int FILL_BETWEEN = 0;
		public const int FILL_ABOVE = 1;
		public const int FILL_BELOW = 2;
		/// <summary>
		/// Baseline that GetSaveString compares against, so only changed settings are written out.
		/// </summary>
		internal IndicatorProperties defaultProperties;
		/// <summary>
		/// Full-length copy kept by SetValues (pre-bars plus display count); GetValues returns it
		/// directly when set.
		/// </summary>
		internal double[] origValues;
		
		/// <summary>
		/// Chains through the name and study constructors, then sets the colour.
		/// </summary>
		public Indicator(Study s, System.String name_0, Color c):this(s, name_0)
		{
			color = c;
		}
		
		public Indicator(Study s, System.String name_0):this(s)
		{
			name = name_0;
		}
		/// <summary>
		/// Used only on the fill-between path, where it chooses between the plain band and a band
		/// clipped above or below span two.
		/// </summary>
		internal int spanFillStyle = FILL_BETWEEN;
		internal int style = LINE;
		public int lineWidth = 1;
		internal int lineStyle = SOLID;
		internal int markerStyle = 0;
		internal bool useUpDownColors = false;
		internal Color color = null;
		internal Color downColor = Color.red;
		internal System.String name = null;
		internal Study parentStudy = null;
		/// <summary>
		/// Values after re-gapping and trimming to the display count; every draw and query method
		/// indexes into this array.
		/// </summary>
		public double[] displayValues = null;
		/// <summary>
		/// When set, DrawLine plots these bar indexes instead of walking the visible range.
		/// </summary>
		public int[] displayIndexValues = null;
		/// <summary>
		/// Palette slot GetColor falls back to when no colour has been set.
		/// </summary>
		public int colorIndex = 16;
		/// <summary>
		/// Names let DrawFillBetween look the series up again in the parent study; the references
		/// are filled in from them on demand.
		/// </summary>
		internal System.String fillBetweenIndicatorOneName = null;
		internal System.String fillBetweenIndicatorTwoName = null;
		internal Indicator fillBetweenIndicatorOne = null;
		internal Indicator fillBetweenIndicatorTwo = null;
		/// <summary>
		/// Pixel width of a bar; SetupBarWidths recomputes it on every bar draw.
		/// </summary>
		internal int barWidth = 4;
		
		/// <summary>
		/// Every instance gets a defaultProperties object built from itself, so GetSaveString
		/// always has a baseline.
		/// </summary>
		protected internal Indicator(Study s)
		{
			parentStudy = s;
			defaultProperties = new IndicatorProperties(this);
		}
		
		internal void  SetDefaultProperties(IndicatorProperties ip)
		{
			defaultProperties = ip;
		}
		
		/// <summary>
		/// Rebuilds the baseline from this instance, so settings made before this call stop
		/// counting as changes.
		/// </summary>
		internal void  SetDefaultProperties()
		{
			defaultProperties = new IndicatorProperties(this);
		}
		
		internal IndicatorProperties GetDefaultProperties()
		{
			return defaultProperties;
		}
		
		/// <summary>
		/// Each token is a short prefix followed by its value. The two-letter prefixes are tested
		/// before the bare "s", so "ls2" sets lineStyle and does not set style. Unknown tokens are
		/// ignored, and a malformed number throws from Int32.Parse.
		/// </summary>
		public virtual void SetPropertiesFromSaveString(System.String propertyDefs)
		{
			StringTokenizer st = new StringTokenizer(propertyDefs, ";");
			while (st.HasMoreTokens())
			{
				System.String token = st.NextToken();
				if (token.StartsWith("ls"))
				{
					lineStyle = System.Int32.Parse(token.Substring(2));
				}
				else if (token.StartsWith("lw"))
				{
					lineWidth = System.Int32.Parse(token.Substring(2));
				}
				else if (token.StartsWith("ms"))
				{
					markerStyle = System.Int32.Parse(token.Substring(2));
				}
				else if (token.StartsWith("fs"))
				{
					spanFillStyle = System.Int32.Parse(token.Substring(2));
				}
				else if (token.StartsWith("s"))
				{
					style = System.Int32.Parse(token.Substring(1));
				}
				else if (token.StartsWith("ud"))
				{
					useUpDownColors = token.Substring(2).Equals("1");
				}
				else if (token.StartsWith("c"))
				{
					// Captures the palette colour as the default before overwriting it, so later
					// saves compare against the palette colour and not the restored one.
					if (defaultProperties.color == null)
						GetColor();
					color = ParseColor(token.Substring(1));
				}
				else if (token.StartsWith("dc"))
				{
					downColor = ParseColor(token.Substring(2));
				}
				else if (token.StartsWith("n"))
				{
					name = token.Substring(1);
				}
			}
		}
		
		/// <summary>
		/// Builds a string such as "lw2;s3;c5;nMy Line" from settings that differ from
		/// defaultProperties; an unchanged indicator yields an empty string. The name goes last and
		/// has no trailing separator.
		/// </summary>
		public virtual System.String GetSaveString()
		{
            System.Text.StringBuilder sb = new System.Text.StringBuilder();
			
			// only save non default settings
			if (defaultProperties.lineStyle != lineStyle)
                sb.Append("ls" + lineStyle + ";");
			if (defaultProperties.lineWidth != lineWidth)
                sb.Append("lw" + lineWidth + ";");
			if (defaultProperties.markerStyle != markerStyle)
                sb.Append("ms" + markerStyle + ";");
			if (defaultProperties.spanFillStyle != spanFillStyle)
                sb.Append("fs" + spanFillStyle + ";");
			if (defaultProperties.style != style)
                sb.Append("s" + style + ";");
			if (defaultProperties.useUpDownColors != useUpDownColors)
                sb.Append("ud" + (useUpDownColors ? "1" : "0") + ";");
			// A null colour is never written, because GetColor fills it in from the palette when
			// it is needed.
			if (color != null && (defaultProperties.color == null || !(defaultProperties.color.Equals(color))))
				sb.Append("c" + GetColorSaveString(color) + ";");
			if (!(defaultProperties.downColor.Equals(downColor)))
				sb.Append("dc" + GetColorSaveString(this.downColor) + ";");
			if (!(name.Equals(defaultProperties.name)))
				sb.Append("n" + name);
			return sb.ToString();
		}
		
		/// <summary>
		/// A palette colour is saved as its index, for example "5". Any other colour is saved as
		/// "0x" plus two hex digits per channel, so red 255, green 8, blue 0 becomes "0xff0800".
		/// The single-digit padding keeps every channel at two characters.
		/// </summary>
		private System.String GetColorSaveString(Color c)
		{
			Color[] pc = parentStudy.GetPaletteColors();
			for (int i = 0; i < pc.Length; i++)
				if (c.Equals(pc[i]))
					return IlNumber.ToString(i);
			
			System.String red = IlNumber.ToString(c.GetRed(), 16);
			System.String green = IlNumber.ToString(c.GetGreen(), 16);
			System.String blue = IlNumber.ToString(c.GetBlue(), 16);
			
			if (red.Length == 1)
				red = "0" + red;
			if (green.Length == 1)
				green = "0" + green;
			if (blue.Length == 1)
				blue = "0" + blue;
			
			return "0x" + red + green + blue;
		}
		
		public Study GetParentStudy()
		{
			return parentStudy;
		}
		
		public Color[] GetPaletteColors()
		{
			return parentStudy.GetPaletteColors();
		}
		
		public int GetColorIndex()
		{
			return _getColorIndex(color);
		}
		
		public int GetDnColorIndex()
		{
			return _getColorIndex(downColor);
		}
		
		/// <summary>
		/// Returns 0 for a null colour and -1 for a colour not in the palette, so callers must tell
		/// "no colour" apart from "custom colour".
		/// </summary>
		private int _getColorIndex(Color c)
		{
			if (c == null)
				return 0;
			
			Color[] pc = GetPaletteColors();
			for (int i = 0; i < pc.Length; i++)
				if (c.Equals(pc[i]))
					return i;
			
			return -1;
		
		}
		
		/// <summary>
		/// Reverses GetColorSaveString: the "0x" prefix marks a hex RGB value, and anything else is
		/// read as a palette index. An index outside the palette throws.
		/// </summary>
		private Color ParseColor(System.String c)
		{
			if (c.StartsWith("0x"))
			{
				return new Color(System.Convert.ToInt32(c.Substring(2), 16));
			}
			else
			{
				int i = System.Int32.Parse(c);
				Color[] pc = parentStudy.GetPaletteColors();
				return pc[i];
			}
		}
		
		/// <summary>
		/// The visible range runs from the axis clip indexes when present, otherwise from 0 to the
		/// display count plus the after-bars. The end is exclusive in every draw method.
		/// </summary>
		public virtual void Draw(net.awt.Graphics g, GeometryTransform t)
		{
			int startDraw;
			int endDraw;
			DateTimeAxis da = (DateTimeAxis) parentStudy.xAxis;
			if (da.clippedStartIndex != null)
				startDraw = da.clippedStartIndex.Value;
			else
				startDraw = 0;
			if (da.clippedEndIndex != null)
				endDraw = da.clippedEndIndex.Value;
			else
				endDraw = parentStudy.dataHandler.GetDisplayCount() + parentStudy.dataHandler.GetAfterBars().Length;
			
			// A fill-between indicator draws only its band and its two series, ignoring its own
			// style and values.
			if (fillBetweenIndicatorOne != null || fillBetweenIndicatorOneName != null)
			{
				DrawFillBetween(g, t);
				return ;
			}
			
			if (displayValues == null)
				return ;
			else if (color == null)
				color = GetColor();
			
			switch (style)
			{
				
				case LINE: 
					DrawLine(g, t, startDraw, endDraw);
					break;
				
				case DOT: 
					DrawDots(g, t, startDraw, endDraw);
					break;
				
				case MOUNTAIN: 
					DrawMountain(g, t, startDraw, endDraw);
					break;
				
				case BAR: 
					DrawBar(g, t, startDraw, endDraw);
					break;
				
				case INVISIBLE: 
					break;
				
				case STEP: 
					DrawStep(g, t, startDraw, endDraw);
					break;
				
				default: 
					break;
				
			}
		}
		
		/// <summary>
		/// Returns FILL_SPAN only once both span references are set; a name-only configuration
		/// reports the stored style until DrawFillBetween resolves the references.
		/// </summary>
		public int GetStyle()
		{
			if (fillBetweenIndicatorOne != null && fillBetweenIndicatorTwo != null)
				return FILL_SPAN;
			else
				return style;
		}
		
		public Indicator GetSpanOneIndicator()
		{
			return fillBetweenIndicatorOne;
		}
		
		public Indicator GetSpanTwoIndicator()
		{
			return fillBetweenIndicatorTwo;
		}
		
		/// <summary>
		/// Ignores the call unless both series are given, and stores their names so the links can
		/// be re-resolved by name during drawing.
		/// </summary>
		public void SetSpanIndicators(Indicator one, Indicator two)
		{
			if (one == null || two == null)
				return ;
			
			fillBetweenIndicatorOneName = one.GetName();
			fillBetweenIndicatorTwoName = two.GetName();
			fillBetweenIndicatorOne = one;
			fillBetweenIndicatorTwo = two;
		}
		
		public void SetSpanFillStyle(int spanFillStyle_0)
		{
			spanFillStyle = spanFillStyle_0;
		}
		
		public int GetSpanFillStyle()
		{
			return spanFillStyle;
		}
		
		public void SetStyle(int style_0)
		{
			style = style_0;
		}
		
		public int GetLineWidth()
		{
			return lineWidth;
		}
		
		public void SetLineWidth(int lineWidth_0)
		{
			lineWidth = lineWidth_0;
		}
		
		public void SetMarkerStyle(int markerStyle_0)
		{
			markerStyle = markerStyle_0;
		}
		
		public int GetMarkerStyle()
		{
			return markerStyle;
		}
		
		public int GetLineStyle()
		{
			return lineStyle;
		}
		
		public void SetLineStyle(int lineStyle_0)
		{
			lineStyle = lineStyle_0;
		}
		
		public bool UseUpDownColors()
		{
			return useUpDownColors;
		}
		
		public void SetUseUpDownColors(bool useUpDownColors_0)
		{
			useUpDownColors = useUpDownColors_0;
		}
		
		/// <summary>
		/// Lazily takes the palette colour at colorIndex. The first resolved colour also becomes
		/// the default colour, which stops a palette-assigned colour from being saved as a change.
		/// </summary>
		public Color GetColor()
		{
			if (color == null)
			{
				color = parentStudy.GetPaletteColors()[colorIndex];
			}
			if (defaultProperties.color == null)
				defaultProperties.color = color;
			return color;
		}
		
		public void SetColor(Color color_0)
		{
			color = color_0;
		}
		
		public Color GetDownColor()
		{
			return downColor;
		}
		
		public void SetDownColor(Color downColor_0)
		{
			downColor = downColor_0;
		}
		
		public System.String GetName()
		{
			return name;
		}
		
		public void SetName(System.String name_0)
		{
			name = name_0;
		}
		
		/// <summary>
		/// Without stored origValues, calculates if needed and right-aligns displayValues into an
		/// array as long as the ungapped prices. For example, 100 prices and 80 display values fill
		/// slots 20 to 99 and leave slots 0 to 19 at 0.
		/// </summary>
		public double[] GetValues()
		{
			if (origValues == null)
			{
				if (displayValues == null)
					if (this is MetaIndicator)
						((MetaIndicator) this).Calculate();
					else
						parentStudy.Calculate();
				// If calculation still leaves displayValues null, the result is all zeros.
				double[] ret = new double[parentStudy.dataHandler.GetUnGappedPrices().Length];
				if (displayValues != null)
					System.Array.Copy(displayValues, 0, ret, ret.Length - displayValues.Length, displayValues.Length);
				
				return ret;
			}
			else
				return origValues;
		}
		
		/// <summary>
		/// Null clears both arrays. Otherwise origValues is right-aligned like GetValues: with room
		/// for 50 and 60 values given, only vals[10..59] are kept. displayValues then gets the
		/// re-gapped and trimmed copy.
		/// </summary>
		public void SetValues(double[] vals)
		{
			if (vals == null)
			{
				origValues = null;
				displayValues = null;
			}
			else
			{
				origValues = new double[parentStudy.dataHandler.GetPreBars() + parentStudy.GetDisplayCount()];
				if (origValues.Length >= vals.Length)
					System.Array.Copy(vals, 0, origValues, origValues.Length - vals.Length, vals.Length);
				else
					System.Array.Copy(vals, vals.Length - origValues.Length, origValues, 0, origValues.Length);
				
				vals = parentStudy.ReGapStudyArray(vals);
				vals = parentStudy.TrimArray(vals, parentStudy.GetDisplayCount());
				displayValues = vals;
			}
		}
		
		/// <summary>
		/// Changes only the last displayed value; origValues keeps the old one. displayValues must
		/// already be set.
		/// </summary>
		public void UpdateLastValue(double val)
		{
			displayValues[displayValues.Length - 1] = val;
		}
		
		public void SetDrawIndexes(int[] xVals)
		{
			displayIndexValues = xVals;
		}
		
		/// <summary>
		/// Any failure, such as an index out of range or no values, reads as 0.0.
		/// </summary>
		public double GetValuesAtIndex(int index)
		{
			
			try
			{
				return displayValues[index];
			}
			catch (System.Exception)
			{
				return 0.0;
			}
		}
		
		/// <summary>
		/// The upper bound is exclusive, and null bounds mean the whole array. Infinite and NaN
		/// entries are skipped, so a range of only those (or no values) returns Double.MinValue.
		/// </summary>
		public double GetMaxValue(System.Nullable<int> from, System.Nullable<int> to)
		{
			double r = System.Double.MinValue;
			if (displayValues == null)
				return r;
			
			if (from == null)
				from = 0;
			if (to == null)
				to = displayValues.Length;
			
			
			if (displayValues != null)
				for (int i = from.Value; i < displayValues.Length && i < to.Value; i++)
				{
					if (System.Double.IsInfinity(displayValues[i]) || System.Double.IsNaN(displayValues[i]))
					{
						// do nothing
					}
					else
						r = System.Math.Max(r, displayValues[i]);
				}
			return r;
		}
		
		/// <summary>
		/// Mirror of GetMaxValue; an empty or all-skipped range returns Double.MaxValue.
		/// </summary>
		public double GetMinValue(System.Nullable<int> from, System.Nullable<int> to)
		{
			double r = System.Double.MaxValue;
			if (displayValues == null)
				return r;
			
			if (from == null)
				from = 0;
			if (to == null)
				to = displayValues.Length;
			
			
			if (displayValues != null)
				for (int i = from.Value; i < displayValues.Length && i < to.Value; i++)
				{
					if (System.Double.IsInfinity(displayValues[i]) || System.Double.IsNaN(displayValues[i]))
					{
						// do nothing
					}
					else
						r = System.Math.Min(r, displayValues[i]);
				}
			return r;
		}
		
		/// <summary>
		/// Copies the drawing settings but not the name or spanFillStyle.
		/// </summary>
		public void ApplyProperties(IndicatorProperties props)
		{
			lineStyle = props.lineStyle;
			lineWidth = props.lineWidth;
			style = props.style;
			markerStyle = props.markerStyle;
			color = props.color;
			useUpDownColors = props.useUpDownColors;
			downColor = props.downColor;
		}
		
		/// <summary>
		/// Pairs a bar index with its value while points are gathered, before they are split into
		/// the two arrays the transform expects.
		/// </summary>
		internal class XY
		{
			internal double x;
			internal double y;
			
			internal XY(double x, double y):base()
			{
				this.x = x;
				this.y = y;
			}
		}
		
		protected internal void  DrawLine(net.awt.Graphics g, GeometryTransform t, int startDraw, int endDraw)
		{
			Gc gc = parentStudy.gc;
			gc.SetLineColor(color);
			gc.SetFillColor(color);
			gc.SetLineWidth(lineWidth);
			ArrayList v = new ArrayList();
			
			// Maps this class's line style codes to the codes Gc expects: SOLID to -1, DOTTED to
			// 1, DASHED to 0. Unknown codes leave the Gc's previous style in place.
			switch (lineStyle)
			{
				case SOLID: 
					gc.SetLineStyle(Gc.LINE_SOLID);
					break;
				
				case DOTTED: 
					gc.SetLineStyle(Gc.LINE_DOT);
					break;
				
				case DASHED: 
					gc.SetLineStyle(Gc.LINE_DASH);
					break;
				
				default: 
					break;
				
			}
			
			if (displayIndexValues != null)
			{
				for (int i = 0; i < displayIndexValues.Length; i++)
				{
					// Indexes past the end of displayValues read the last value instead of
					// throwing.
					v.Add(new Indicator.XY(displayIndexValues[i], displayValues[System.Math.Min(displayIndexValues[i], displayValues.Length - 1)]));
				}
			}
			else
			{
				for (int i = startDraw; i < displayValues.Length && i < endDraw; i++)
				{
					// NegativeInfinity marks a gap. The current run is drawn as its own polyline
					// and a new run begins after the gap, so the line breaks rather than bridging
					// it.
					if (!(displayValues[i] == System.Double.NegativeInfinity))
					{
						v.Add(new Indicator.XY(i, displayValues[i]));
					}
					else
					{
						_drawLine(g, v, gc, t);
						while (i < displayValues.Length && displayValues[i] == System.Double.NegativeInfinity)
							i++;
						v = new ArrayList();
						i--;
					}
				}
			}
			if (v.Count > 0)
			{
				_drawLine(g, v, gc, t);
			}
		}
		
		/// <summary>
		/// Converts the gathered points to screen points. With up/down colours, each segment is
		/// drawn separately: it uses color when its end y is greater than its start y, downColor
		/// when less, and the previous segment's colour when equal.
		/// </summary>
		private void _drawLine(net.awt.Graphics g, ArrayList v, Gc gc, Transform t)
		{
			
			if (v.Count == 0)
				return ;
			double[] xVal = new double[v.Count];
			double[] yVal = new double[v.Count];
			for (int j = 0; j < xVal.Length; j++)
			{
				XY tmp = (XY) v[j];
				xVal[j] = tmp.x;
				yVal[j] = tmp.y;
			}
			Point[] p = t.PointList(xVal, yVal);
			if (!useUpDownColors)
			{
				gc.DrawPolyline(g, p);
			}
			else
			{
				gc.SetLineColor(color);
				for (int i = 1; i < p.Length; i++)
				{
					if (p[i].y > p[i - 1].y)
						gc.SetLineColor(color);
					else if (p[i].y < p[i - 1].y)
						gc.SetLineColor(downColor);
					gc.DrawLine(g, p[i - 1], p[i]);
				}
			}
		}
		
		/// <summary>
		/// Draws each step as a horizontal run at the previous value followed by a vertical jump.
		/// Values 3 then 5 give a flat line at 3 from bar i-1 to bar i, then a rise from 3 to 5 at
		/// bar i. Pairs that touch a gap are skipped.
		/// </summary>
		protected internal void  DrawStep(net.awt.Graphics g, GeometryTransform t, int startDraw, int endDraw)
		{
			Gc gc = parentStudy.gc;
			gc.SetLineColor(color);
			gc.SetLineWidth(lineWidth);
			switch (lineStyle)
			{
				
				case SOLID: 
					gc.SetLineStyle(Gc.LINE_SOLID);
					break;
				
				case DOTTED: 
					gc.SetLineStyle(Gc.LINE_DOT);
					break;
				
				case DASHED: 
					gc.SetLineStyle(Gc.LINE_DASH);
					break;
				
				default: 
					break;
				
			}
			
			gc.SetFillColor(color);
			double[] disp = displayValues;
			for (int i = startDraw + 1; i < disp.Length && i < endDraw; i++)
			{
				if (disp[i] != System.Double.NegativeInfinity && disp[i - 1] != System.Double.NegativeInfinity)
				{
					Point p1, p2;
					p1 = t.Point(i - 1, disp[i - 1]);
					p2 = t.Point(i, disp[i - 1]);
					if (useUpDownColors)
					{
						// Up/down colour here compares data values, not screen positions, and a
						// flat step counts as up.
						if (disp[i] >= disp[i - 1])
							gc.SetLineColor(color);
						else
							gc.SetLineColor(downColor);
					}
					gc.DrawLine(g, p1.x, p1.y, p2.x, p2.y);
					if (disp[i] != disp[i - 1])
					{
						p1 = t.Point(i, disp[i - 1]);
						p2 = t.Point(i, disp[i]);
						gc.DrawLine(g, p1.x, p1.y, p2.x, p2.y);
					}
				}
				
			}
		}
		
		/// <summary>
		/// Marker style 0 is drawn at size 2, and any other style at size 4. Gaps are simply left
		/// out, since dots are not joined.
		/// </summary>
		protected internal void  DrawDots(net.awt.Graphics g, GeometryTransform t, int startDraw, int endDraw)
		{
			Gc gc = parentStudy.gc;
			gc.SetLineColor(color);
			gc.SetFillColor(color);
			gc.SetMarkerStyle(markerStyle);
			if (markerStyle == Gc.MK_SQUARE)
				gc.SetMarkerSize(2);
			else
				gc.SetMarkerSize(4);
			
			ArrayList v = new ArrayList();
			for (int i = startDraw; i < displayValues.Length && i < endDraw; i++)
			{
				if (!(displayValues[i] == System.Double.NegativeInfinity))
				{
					v.Add(new Indicator.XY(i, displayValues[i]));
				}
			}
			
			if (v.Count > 0)
			{
				double[] xVal = new double[v.Count];
				double[] yVal = new double[v.Count];
				for (int j = 0; j < xVal.Length; j++)
				{
					XY tmp = (XY) v[j];
					xVal[j] = tmp.x;
					yVal[j] = tmp.y;
				}
				Point[] p = t.PointList(xVal, yVal);
				if (!useUpDownColors)
				{
					gc.DrawPolymarker(g, p);
				}
				else
				{
					// The first dot has nothing to compare with, so it uses the fill colour
					// already set (color). Each later dot takes color or downColor by its screen y
					// against the previous dot.
					Point[] _tmp = new Point[1];
					_tmp[0] = p[0];
					gc.DrawPolymarker(g, _tmp);
					
					for (int i = 1; i < p.Length; i++)
					{
						if (p[i].y > p[i - 1].y)
							gc.SetFillColor(color);
						else
							gc.SetFillColor(downColor);
						
						_tmp[0] = p[i];
						gc.DrawPolymarker(g, _tmp);
					}
				}
			}
		}
		
		/// <summary>
		/// Fills the area under the series with the colour at alpha 100. Gaps are dropped rather
		/// than splitting the shape, so the outline bridges them.
		/// </summary>
		protected internal void  DrawMountain(net.awt.Graphics g, GeometryTransform t, int startDraw, int endDraw)
		{
			
			Gc gc = parentStudy.gc;
			//make the color more transparent to show a filled-in effect
			
			gc.SetFillColor(new Color(color.GetRed(), color.GetGreen(), color.GetBlue(), 100));
			
			ArrayList v = new ArrayList();
			for (int i = startDraw; i < displayValues.Length && i < endDraw; i++)
			{
				if (!(displayValues[i] == System.Double.NegativeInfinity))
				{
					v.Add(new Indicator.XY(i, displayValues[i]));
				}
			}
			if (v.Count > 0)
			{
				double[] xVal = new double[v.Count + 2];
				double[] yVal = new double[v.Count + 2];
				for (int j = 0; j < xVal.Length - 2; j++)
				{
					XY tmp = (XY) v[j];
					xVal[j] = tmp.x;
					yVal[j] = tmp.y;
				}
				
				//fake putting in points on the X Axis
				xVal[xVal.Length - 2] = xVal[xVal.Length - 3];
				xVal[xVal.Length - 1] = xVal[0];
				yVal[yVal.Length - 2] = parentStudy.yAxis.GetAxisStart();
				yVal[yVal.Length - 1] = yVal[yVal.Length - 2];
				
				Point[] p = t.PointList(xVal, yVal);
				gc.DrawPolygon(g, p);
			}
			
		}
		
		/// <summary>
		/// Span one is looked up by name only when no reference is set, while span two is looked up
		/// by name on every draw. A missing series, or the same series twice, draws nothing.
		/// </summary>
		protected internal void  DrawFillBetween(net.awt.Graphics g, GeometryTransform t)
		{
			
			
			if (fillBetweenIndicatorOne == null)
				fillBetweenIndicatorOne = parentStudy.GetIndicator(fillBetweenIndicatorOneName);
			fillBetweenIndicatorTwo = parentStudy.GetIndicator(fillBetweenIndicatorTwoName);
			
			if (fillBetweenIndicatorOne == null || fillBetweenIndicatorTwo == null)
				return ;
			
			if (fillBetweenIndicatorOne == fillBetweenIndicatorTwo)
				return ;
			
			if (color == null)
				color = GetColor();
			
			Gc gc = parentStudy.gc;
			gc.SetFillColor(color);
			
			double[] span1 = fillBetweenIndicatorOne.displayValues;
			double[] span2 = fillBetweenIndicatorTwo.displayValues;
			try
			{
				// A horizontal line, or a MetaIndicator with calculationType 7, is expanded into a
				// constant array as long as the other span, so both spans can be walked bar by
				// bar.
				if (fillBetweenIndicatorOne is HorizontalLine)
				{
					span1 = new double[span2.Length];
					for (int i = 0; i < span1.Length; i++)
					{
						span1[i] = ((HorizontalLine) fillBetweenIndicatorOne).level;
					}
				}
				else if (fillBetweenIndicatorOne is MetaIndicator && ((MetaIndicator) fillBetweenIndicatorOne).calculationType == 7)
				{
					span1 = new double[span2.Length];
					for (int i = 0; i < span1.Length; i++)
					{
						span1[i] = ((MetaIndicator) fillBetweenIndicatorOne).horizontalLineValue;
					}
				}
				
				if (fillBetweenIndicatorTwo is HorizontalLine)
				{
					span2 = new double[span1.Length];
					for (int i = 0; i < span2.Length; i++)
					{
						span2[i] = ((HorizontalLine) fillBetweenIndicatorTwo).level;
					}
				}
				else if (fillBetweenIndicatorTwo is MetaIndicator && ((MetaIndicator) fillBetweenIndicatorTwo).calculationType == 7)
				{
					span2 = new double[span1.Length];
					for (int i = 0; i < span2.Length; i++)
					{
						span2[i] = ((MetaIndicator) fillBetweenIndicatorTwo).horizontalLineValue;
					}
				}
				// Works on copies so the padding done by FillSpanRegion never changes the series'
				// own arrays.
				double[] temp = new double[span2.Length];
				System.Array.Copy(span2, 0, temp, 0, span2.Length);
				span2 = temp;
				
				temp = new double[span2.Length];
				System.Array.Copy(span1, 0, temp, 0, span1.Length);
				span1 = temp;
				
				// The band is filled first and the two series are drawn over it, so their lines
				// stay visible. Any exception on the way is caught and logged instead of stopping
				// the chart paint.
				FillSpanRegion(g, t, span1, span2, t.IsPercentageChangeTransform());
				fillBetweenIndicatorOne.Draw(g, t);
				fillBetweenIndicatorTwo.Draw(g, t);
				
			}
			catch (System.Exception)
			{
				PChart.Info("can't find fill between indicators " + fillBetweenIndicatorOne + " or " + fillBetweenIndicatorTwo);
			}
		}

		/// <summary>
		/// Both spans must have the same length, since the polygon loop walks span1's length
		/// through span2 as well.
		/// </summary>
		internal void FillSpanRegion(net.awt.Graphics g, GeometryTransform t, double[] span1, double[] span2, System.Boolean pctChange)
		{
			// get rid of -infinity values so polygon doesn't appear weird
			double[] temp = new double[span1.Length];
			for (int i = 0; i < temp.Length; i++)
				temp[i] = span1[i];
			span1 = temp;
			temp = new double[span2.Length];
			for (int i = 0; i < temp.Length; i++)
				temp[i] = span2[i];
			span2 = temp;
			// Each NegativeInfinity copies the value before it, and a leading one copies the first
			// real value after it: [-inf, -inf, 4, -inf, 6] becomes [4, 4, 4, 4, 6]. A span with
			// no real value runs past its end and throws, and DrawFillBetween logs that.
			for (int i = 0; i < span1.Length; i++)
			{
				if (span1[i] == System.Double.NegativeInfinity)
				{
					if (i == 0)
					{
						int j = 1;
						while (span1[j] == System.Double.NegativeInfinity)
							j++;
						span1[i] = span1[j];
					}
					else
					{
						span1[i] = span1[i - 1];
					}
				}
			}
			for (int i = 0; i < span2.Length; i++)
			{
				if (span2[i] == System.Double.NegativeInfinity)
				{
					if (i == 0)
					{
						int j = 1;
						while (span2[j] == System.Double.NegativeInfinity)
							j++;
						span2[i] = span2[j];
					}
					else
					{
						span2[i] = span2[i - 1];
					}
				}
			}
			
			// For above or below fills, a clip polygon runs along span two and closes at the top
			// (axis end) or bottom (axis start) of the y axis. Only the part of the band on that
			// side of span two is painted.
			if (spanFillStyle == FILL_ABOVE || spanFillStyle == FILL_BELOW)
			{
				int maxY = parentStudy.globals.maxY;
				DateTimeAxis dta = (DateTimeAxis) parentStudy.xAxis;
				int firstX;
				if (dta.clippedStartIndex != null)
					firstX = dta.clippedStartIndex.Value;
				else
					firstX = 0;
				int lastX;
				if (dta.clippedEndIndex != null)
					lastX = dta.clippedEndIndex.Value;
				else
					lastX = span2.Length;
				Polygon p = new Polygon();
				for (int i = firstX; i < lastX && i < span2.Length; i++)
				{
					Point pt = t.Point(i, span2[i]);
					// Clip points are stored as maxY minus the transformed y, a flipped y relative
					// to the transform output.
					p.AddPoint(pt.x, maxY - pt.y);
				}
				
				double endY = parentStudy.yAxis.GetAxisEnd();
				if (spanFillStyle == FILL_BELOW)
				{
					endY = parentStudy.yAxis.GetAxisStart();
				}
				
				Point endPt = t.Point(lastX - 1, endY);
				p.AddPoint(endPt.x, maxY - endPt.y);
				endPt = t.Point(firstX, endY);
				p.AddPoint(endPt.x, maxY - endPt.y);
				
				// Clips a copy of the graphics so the caller's context keeps its clip for later
				// drawing.
				g = g.Create();
				g.SetClip(p);
			}
			
			// Despite the names, xVal holds values and yVal holds bar indexes; PointList gets them
			// swapped back. The outline walks span one forward and span two backward, so three
			// bars give indexes 0, 1, 2, 2, 1, 0.
			double[] xVal = new double[span1.Length + span2.Length];
			double[] yVal = new double[xVal.Length];
			for (int i = 0; i < span1.Length; i++)
			{
				xVal[i] = span1[i];
				xVal[span1.Length + i] = span2[span2.Length - 1 - i];
				yVal[i] = i;
				yVal[span1.Length + i] = span2.Length - 1 - i;
			}
			Point[] p1 = t.PointList(yVal, xVal);
			
			//make the color more transparent to show a filled-in effect
			Color origColor = parentStudy.gc.GetFillColor();
			parentStudy.gc.SetFillColor(new Color(origColor.GetRed(), origColor.GetGreen(), origColor.GetBlue(), 100));
			parentStudy.gc.DrawPolygon(g, p1);
			parentStudy.gc.SetFillColor(origColor);
		}
		
		/// <summary>
		/// Bars rise or fall from the screen y of value 0. When the computed width is under 2, each
		/// bar is a one-pixel line; otherwise it is a filled rectangle centred on the bar. Up/down
		/// colours go by the sign of the value, and zero counts as down.
		/// </summary>
		protected internal void  DrawBar(net.awt.Graphics g, GeometryTransform t, int startDraw, int endDraw)
		{
			Gc gc = parentStudy.gc;
			gc.SetFillColor(color);
			gc.SetLineColor(color);
			ArrayList v = new ArrayList();
			if (displayValues == null)
				return ;
			for (int i = startDraw; i < displayValues.Length && i < endDraw; i++)
			{
				if (!(displayValues[i] == System.Double.NegativeInfinity))
				{
					v.Add(new Indicator.XY(i, displayValues[i]));
				}
			}
			
			if (v.Count > 0)
			{
				double[] xVal = new double[v.Count];
				double[] yVal = new double[v.Count];
				for (int j = 0; j < xVal.Length; j++)
				{
					XY tmp = (XY) v[j];
					xVal[j] = tmp.x;
					yVal[j] = tmp.y;
				}
				
				Point[] p = t.PointList(xVal, yVal);
				this.SetupBarWidths();
				int zero = t.Point(0, 0).y;
				
				if (barWidth < 2)
				{
					for (int i = 0; i < p.Length; i++)
					{
						if (useUpDownColors)
						{
							if (yVal[i] > 0)
								gc.SetLineColor(color);
							else
								gc.SetLineColor(downColor);
						}
						gc.DrawLine(g, p[i].x, zero, p[i].x, p[i].y);
					}
				}
				else
				{
					int halfBarWidth = barWidth / 2;
					
					for (int i = 0; i < p.Length; i++)
					{
						if (useUpDownColors)
						{
							if (yVal[i] > 0)
								gc.SetFillColor(color);
							else
								gc.SetFillColor(downColor);
						}
						Point p1 = new Point(p[i].x - halfBarWidth, zero);
						Point p2 = new Point(p1.x + barWidth, p[i].y);
						gc.FillRect(g, p1, p2);
					}
				}
			}
		}
		
		/// <summary>
		/// Width is 1 plus the chart width divided by three times the visible bar count, and a
		/// result of 1 becomes 0. A width of 900 with 100 bars gives 4; with 400 bars it gives 1,
		/// so bars become lines. A visible count of zero divides by zero.
		/// </summary>
		private void  SetupBarWidths()
		{
			int scrollCount = parentStudy.dataHandler.panel.innerChart.GetVisibleBarCount();
			int tmp = 1 + parentStudy.gc.GetGlobals().GetMaxX() / (scrollCount * 3);
			barWidth = (tmp == 1) ? 0 : tmp;
		}
		
		/// <summary>
		/// Asking for the index just past the end recalculates the study first, which covers a
		/// newly added bar. Any failure returns Double.MinValue.
		/// </summary>
		public virtual double ValueAtIndex(int index)
		{
			try
			{
				if (index == displayValues.Length)
				{
					parentStudy.Calculate();
				}
				return displayValues[index];
			}
			catch (System.Exception)
			{
				return System.Double.MinValue;
			}
		}
		
		/// <summary>
		/// True when val is at or above the indicator value. A failed lookup returns
		/// Double.MinValue, which makes this true for any finite val.
		/// </summary>
		public bool ValueEqualToOrGreaterThan(int index, double val)
		{
			return val >= ValueAtIndex(index);
		}
		
		public bool ValueLessThan(int index, double val)
		{
			return val < ValueAtIndex(index);
		}
		
		/// <summary>
		/// Any failure, including index 0 or missing values, yields false instead of an exception.
		/// </summary>
		public bool CrossedOver(int index, Indicator comparison)
		{
			try
			{
				return CrossedOver(index, comparison.displayValues);
			}
			catch (System.Exception)
			{
				return false;
			}
		}
		
		/// <summary>
		/// True when arr was at or below this series on the previous bar and is strictly above it
		/// now. For example, arr 10 against 11, then 12 against 11.5, is a crossing. Index 0 throws
		/// here.
		/// </summary>
		public bool CrossedOver(int index, double[] arr)
		{
			return arr[index - 1] <= displayValues[index - 1] && arr[index] > displayValues[index];
		}
		
		public bool CrossedUnder(int index, Indicator comparison)
		{
			try
			{
				return CrossedUnder(index, comparison.displayValues);
			}
			catch (System.Exception)
			{
				return false;
			}
		}
		
		/// <summary>
		/// Mirror of CrossedOver: arr at or above before, and strictly below now.
		/// </summary>
		public bool CrossedUnder(int index, double[] arr)
		{
			return arr[index - 1] >= displayValues[index - 1] && arr[index] < displayValues[index];
		}
		
		public override System.String ToString()
		{
			return GetName();
		}
		
		/// <summary>
		/// The shallow copy shares the value arrays and span references with the original. The
		/// clone gets its own defaultProperties built from itself, and any failure returns null.
		/// </summary>
		public virtual System.Object Clone()
		{
			try
			{
				Indicator ret = (Indicator) this.MemberwiseClone();
				ret.defaultProperties = new IndicatorProperties(ret);
				return ret;
			}
			catch (System.Exception)
			{
				return null;
			}
		}
	}
}
