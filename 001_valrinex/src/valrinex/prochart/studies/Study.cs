/*
 * Base of every technical study and chart pattern. A study owns its indicators (the plotted
 * series) and meta indicators (series derived from them), and a property set of named parameters
 * in the order InitializeIndicators adds them. Display texts come from the Strings resources under
 * the class's simple name: "<Name>.defaultName", "<Name>.indicatorName<i>" and
 * "<Name>.propertyName<i>". Study values are computed on the data handler's ungapped series
 * (GetPrices, GetHighs, ...); SetIndicatorValues puts the gaps back and trims the result to the
 * displayed bars. The command processor configures a study from a command string such as
 * "STA;2;SimpleMovingAverage;20;0;0|lw2;|^t0;ml20;mo0;v0;piSMA;": the values after the slot and
 * class name are the properties in order, and each '|' part is the save string of one indicator,
 * or of a meta indicator when it starts with '^'.
 */
using System;
using System.Collections;
using ILOG.J2CsMapping.Util;
using net.awt;
using valrinex.prochart.chart;
using valrinex.prochart.ui;

namespace valrinex.prochart.studies
{
	public abstract class Study
	{
		/// <summary>Legend delete button, loaded on first use and shared with the overlay legends.</summary>
		public static Image deleteImage = null;
		/// <summary>Outline colour of the legend boxes.</summary>
		public static Color legendColor = Color.gray;
		/// <summary>Number of names read from the resources for indicators and for properties.</summary>
		private const int NAME_COUNT = 10;

		protected internal string defaultName;
		protected internal string[] indicatorNames = new string[NAME_COUNT];
		protected internal string[] propertyNames = new string[NAME_COUNT];

		public DataHandler dataHandler = null;
		public Axis xAxis = null;
		public Axis yAxis = null;
		public Globals globals = null;
		public Gc gc = null;
		public StyleConstants styleConstants = null;
		/// <summary>Slot of the study in its chart; commands and the GUI connector address it by this number.</summary>
		public int studyNumber = 0;
		/// <summary>False for studies that need bar volumes or ranges, which tick charts lack.</summary>
		protected internal bool isValidForTickInterval = true;
		/// <summary>Set whenever data or parameters change; drawing recalculates and clears it.</summary>
		public bool needsRecalc = true;

		protected internal ArrayList indicators = new ArrayList();
		protected internal ArrayList metaIndicators = new ArrayList();
		/// <summary>Parameters as InitializeIndicators added them.</summary>
		protected internal PropertySet defaultPropertySet = new PropertySet();
		/// <summary>Parameters given by the last command; null until one is applied.</summary>
		protected internal PropertySet customPropertySet = null;

		/// <summary>Screen areas of the legend's delete button and text, set by DrawLegend.</summary>
		public Rectangle deleteRectangle = null;
		public Rectangle legendRectangle = null;

		/// <summary>The price axis label format, which the chart hands to its studies.</summary>
		public ILOG.J2CsMapping.Text.DummyFormat activeNumberFormat = null;

		/// <summary>Price type code of GetPrices (see PriceType).</summary>
		internal int priceType = PriceType.CLOSE_PRICETYPE;

		/// <summary>A bar position and a value, as the zig-zag builders collect them.</summary>
		public class XY
		{
			public double x;
			public double y;

			public XY(double x, double y)
			{
				this.x = x;
				this.y = y;
			}
		}

		/// <summary>Chart window the study is drawn in (Pickable).</summary>
		internal int window = 0;

		protected Study()
		{
			string className = GetType().Name;
			defaultName = Strings.GetString(className + ".defaultName");
			for (int i = 0; i < NAME_COUNT; i++)
			{
				indicatorNames[i] = Strings.GetString(className + ".indicatorName" + i);
				propertyNames[i] = Strings.GetString(className + ".propertyName" + i);
			}
			InitializeIndicators();
		}

		// ---- what subclasses define ----

		/// <summary>Adds the study's indicators and properties; called once, by the constructor.</summary>
		protected internal virtual void InitializeIndicators()
		{
		}

		/// <summary>Reads the current property values into the subclass's own fields.</summary>
		public virtual void SetLocalParams(string s)
		{
		}

		/// <summary>Computes the indicator values from the data handler's series.</summary>
		public virtual void Calculate()
		{
		}

		/// <summary>Bars of history needed before the first displayed bar.</summary>
		public virtual int GetPreBars()
		{
			return 0;
		}

		// ---- names ----

		public void SetDefaultName(string name)
		{
			defaultName = name;
			defaultPropertySet.SetName(name);
		}

		public void SetName(string name)
		{
			defaultName = name;
		}

		public string GetDefaultName()
		{
			return defaultName;
		}

		/// <summary>The display name with the parameter values, e.g. "Moving Average(20,0,0)".</summary>
		public virtual string GetName()
		{
			return defaultName + "(" + ParameterList() + ")";
		}

		/// <summary>The class name with the parameter values, the same in every language.</summary>
		public string GetReproducibleName()
		{
			return GetType().Name + "(" + ParameterList() + ")";
		}

		private string ParameterList()
		{
			System.Text.StringBuilder sb = new System.Text.StringBuilder();
			object[] values = GetPropertyValues();
			for (int i = 0; i < values.Length; i++)
			{
				if (i > 0)
					sb.Append(',');
				sb.Append(ValueToString(values[i]));
			}
			return sb.ToString();
		}

		public virtual string GetDescription()
		{
			return GetName();
		}

		public override string ToString()
		{
			return GetName();
		}

		// ---- properties ----

		public virtual void AddProperty(string name, object value)
		{
			defaultPropertySet.AddParameter(name, value);
		}

		/// <summary>The parameters in use: the last applied ones, else the defaults.</summary>
		public PropertySet GetPropertySet()
		{
			return customPropertySet != null ? customPropertySet : defaultPropertySet;
		}

		public virtual object[] GetPropertyValues()
		{
			return GetPropertySet().GetProperties();
		}

		public object GetProperty(string name)
		{
			return GetPropertySet().GetParameter(name);
		}

		public int GetIntegerProperty(string name)
		{
			return Convert.ToInt32(GetProperty(name));
		}

		public double GetDoubleProperty(string name)
		{
			return Convert.ToDouble(GetProperty(name));
		}

		public string GetStringProperty(string name)
		{
			object o = GetProperty(name);
			return o == null ? null : o.ToString();
		}

		public PriceType GetPriceTypeProperty(string name)
		{
			object o = GetProperty(name);
			if (o is PriceType)
				return (PriceType)o;
			return new PriceType(Convert.ToInt32(o));
		}

		public void SetPriceType(PriceType type)
		{
			priceType = type.IntValue();
		}

		/// <summary>
		/// Applies a study command ("STA;slot;Class;values..." or "STM;slot;values...", and the
		/// OSC/OSM and CHP/CPM forms): the values become the properties, and the indicator save
		/// strings after '|' restyle the indicators.
		/// </summary>
		public virtual void SetParamString(string s)
		{
			string values = s;
			int bar = s.IndexOf('|');
			if (bar >= 0)
				values = s.Substring(0, bar);
			string[] tokens = values.Split(';');
			int first = 0;
			if (tokens.Length > 0 && System.Text.RegularExpressions.Regex.IsMatch(tokens[0], "^[A-Z]{3}$"))
			{
				string key = tokens[0];
				first = key == "STA" || key == "OSC" || key == "CHP" ? 3 : 2;
			}
			System.Text.StringBuilder rest = new System.Text.StringBuilder();
			for (int i = first; i < tokens.Length; i++)
			{
				if (i > first)
					rest.Append(';');
				rest.Append(tokens[i]);
			}
			SetParams(rest.ToString());
			SetLocalParams(s);
			if (bar >= 0)
				SetIndicatorSaveString(s.Substring(bar + 1));
			needsRecalc = true;
		}

		/// <summary>
		/// Sets the properties, in order, from ';'-separated values; each value is read as the type
		/// of the default it replaces (whole number, number, price type or text), and values beyond
		/// the properties are ignored; "-1", which a newly added study is given, keeps the defaults.
		/// </summary>
		public void SetParams(string s)
		{
			PropertySet set = (PropertySet)defaultPropertySet.Clone();
			string[] tokens = s == "-1" ? new string[0] : s.Split(';');
			for (int i = 0; i < tokens.Length && i < set.parameters.Count; i++)
			{
				string token = tokens[i].Trim();
				if (token.Length == 0)
					continue;
				object current = set.parameters[i];
				try
				{
					if (current is int)
					{
						int n;
						set.parameters[i] = int.TryParse(token, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, out n)
							? n : (int)CommandProcessor.ParseDouble(token);
					}
					else if (current is double)
						set.parameters[i] = CommandProcessor.ParseDouble(token);
					else if (current is PriceType)
						set.parameters[i] = new PriceType(int.Parse(token, System.Globalization.CultureInfo.InvariantCulture));
					else
						set.parameters[i] = token;
				}
				catch (FormatException)
				{
				}
			}
			customPropertySet = set;
			needsRecalc = true;
		}

		private static string ValueToString(object o)
		{
			if (o is double)
				return ((double)o).ToString("R", System.Globalization.CultureInfo.InvariantCulture);
			return o == null ? "" : o.ToString();
		}

		// ---- indicators ----

		public void AddIndicator(Indicator ind)
		{
			indicators.Add(ind);
		}

		protected internal virtual void AddIndicator(string name)
		{
			AddIndicator(new Indicator(this, name));
		}

		/// <summary>Adds an indicator drawn in the palette colour at colorIndex.</summary>
		public void AddIndicator(string name, int colorIndex)
		{
			Indicator ind = new Indicator(this, name);
			ind.colorIndex = colorIndex;
			AddIndicator(ind);
		}

		public Indicator GetIndicator(string name)
		{
			foreach (Indicator ind in indicators)
				if (ind.GetName() == name)
					return ind;
			foreach (Indicator ind in metaIndicators)
				if (ind.GetName() == name)
					return ind;
			return null;
		}

		public ArrayList GetIndicators()
		{
			return indicators;
		}

		public ArrayList GetMetaIndicators()
		{
			return metaIndicators;
		}

		public void AddMetaIndicator(MetaIndicator meta)
		{
			metaIndicators.Add(meta);
			needsRecalc = true;
		}

		public void RemoveMetaIndicator(MetaIndicator meta)
		{
			metaIndicators.Remove(meta);
		}

		public void CalculateMetaIndicators()
		{
			foreach (MetaIndicator meta in metaIndicators)
				meta.Calculate();
		}

		/// <summary>Gives the named indicator values computed on the ungapped series.</summary>
		public void SetIndicatorValues(string name, double[] values)
		{
			Indicator ind = GetIndicator(name);
			if (ind != null)
				ind.SetValues(values);
		}

		/// <summary>Values for the named indicator, drawn only at the given bar indexes.</summary>
		public void SetIndicatorValues(string name, double[] values, int[] drawIndexes)
		{
			Indicator ind = GetIndicator(name);
			if (ind != null)
			{
				ind.SetValues(values);
				ind.SetDrawIndexes(drawIndexes);
			}
		}

		/// <summary>
		/// "name=value;" for each indicator with a value at the displayed bar, formatted with the
		/// chart's label format, for the page script.
		/// </summary>
		public string GetJSInfo(int bar)
		{
			System.Text.StringBuilder sb = new System.Text.StringBuilder();
			foreach (Indicator ind in indicators)
			{
				if (ind.displayValues == null || bar < 0 || bar >= ind.displayValues.Length)
					continue;
				double v = ind.displayValues[bar];
				if (double.IsInfinity(v) || double.IsNaN(v))
					continue;
				string text = activeNumberFormat != null ? activeNumberFormat.Format(v) : v.ToString(System.Globalization.CultureInfo.InvariantCulture);
				sb.Append(ind.GetName()).Append('=').Append(text).Append(';');
			}
			return sb.ToString();
		}

		/// <summary>Drops the computed values, so the next draw calculates again.</summary>
		public virtual void ClearDisplayValues()
		{
			foreach (Indicator ind in indicators)
				ind.SetValues(null);
			foreach (Indicator ind in metaIndicators)
				ind.SetValues(null);
			needsRecalc = true;
		}

		/// <summary>Called when the study is removed from the chart.</summary>
		public virtual void Cleanup()
		{
		}

		/// <summary>"|" and the save string of each indicator, in order, then of each meta indicator.</summary>
		public string GetIndicatorSaveString()
		{
			System.Text.StringBuilder sb = new System.Text.StringBuilder();
			foreach (Indicator ind in indicators)
				sb.Append('|').Append(ind.GetSaveString());
			foreach (MetaIndicator meta in metaIndicators)
			{
				string saved = meta.GetSaveString();
				if (saved.Length > 0)
					sb.Append('|').Append(saved);
			}
			return sb.ToString();
		}

		/// <summary>Reads back what GetIndicatorSaveString wrote (without its first '|').</summary>
		private void SetIndicatorSaveString(string s)
		{
			metaIndicators.Clear();
			string[] parts = s.Split('|');
			int next = 0;
			foreach (string part in parts)
			{
				if (part.StartsWith("^"))
				{
					MetaIndicator meta = new MetaIndicator(this);
					meta.SetPropertiesFromSaveString(part);
					metaIndicators.Add(meta);
				}
				else if (next < indicators.Count)
					((Indicator)indicators[next++]).SetPropertiesFromSaveString(part);
			}
		}

		// ---- data ----

		public void SetDataHandler(DataHandler d)
		{
			dataHandler = d;
			needsRecalc = true;
		}

		public int GetDisplayCount()
		{
			return dataHandler.GetDisplayCount();
		}

		/// <summary>Ungapped series of the study's price type (see PriceType).</summary>
		public virtual double[] GetPrices()
		{
			switch (priceType)
			{
				case 1: return dataHandler.GetUnGappedOpens();
				case 2: return dataHandler.GetUnGappedHighs();
				case 3: return dataHandler.GetUnGappedLows();
				case 4: return Combine(0, 1, 1, 1, 3);
				case 5: return Combine(0, 1, 1, 2, 4);
				case 6: return Combine(0, 1, 1, 0, 2);
				case 7: return Combine(1, 1, 1, 1, 4);
				default: return dataHandler.GetUnGappedPrices();
			}
		}

		/// <summary>(o*open + h*high + l*low + c*close) / divisor for every bar.</summary>
		private double[] Combine(int o, int h, int l, int c, double divisor)
		{
			double[] opens = dataHandler.GetUnGappedOpens();
			double[] highs = dataHandler.GetUnGappedHighs();
			double[] lows = dataHandler.GetUnGappedLows();
			double[] closes = dataHandler.GetUnGappedPrices();
			double[] r = new double[closes.Length];
			for (int i = 0; i < r.Length; i++)
				r[i] = (o * opens[i] + h * highs[i] + l * lows[i] + c * closes[i]) / divisor;
			return r;
		}

		public double[] GetOpens()
		{
			return dataHandler.GetUnGappedOpens();
		}

		public double[] GetHighs()
		{
			return dataHandler.GetUnGappedHighs();
		}

		public double[] GetLows()
		{
			return dataHandler.GetUnGappedLows();
		}

		public double[] GetVolumes()
		{
			return dataHandler.GetUnGappedVolumes();
		}

		/// <summary>The last size values of the array, e.g. [1,2,3,4,5] with size 2 gives [4,5].</summary>
		public double[] TrimArray(double[] values, int size)
		{
			if (values == null)
				return null;
			double[] r = new double[size];
			if (values.Length >= size)
				Array.Copy(values, values.Length - size, r, 0, size);
			else
			{
				for (int i = 0; i < size - values.Length; i++)
					r[i] = double.NegativeInfinity;
				Array.Copy(values, 0, r, size - values.Length, values.Length);
			}
			return r;
		}

		/// <summary>
		/// Spreads values computed on the ungapped series back over all bars: a bar whose close
		/// is a gap (NegativeInfinity) gets NegativeInfinity, the others take the values in order,
		/// the arrays being aligned at their ends.
		/// </summary>
		public double[] ReGapStudyArray(double[] values)
		{
			double[] closes = dataHandler.GetClosePrices();
			double[] r = new double[closes.Length];
			int v = values.Length - 1;
			for (int i = r.Length - 1; i >= 0; i--)
			{
				if (closes[i] == double.NegativeInfinity || v < 0)
					r[i] = double.NegativeInfinity;
				else
					r[i] = values[v--];
			}
			return r;
		}

		public Color[] GetPaletteColors()
		{
			return dataHandler.panel.commandProcessor.defaultColors;
		}

		// ---- drawing ----

		public void SetAxes(Axis x, Axis y)
		{
			xAxis = x;
			yAxis = y;
			globals = y.GetGlobals();
			if (gc == null)
				gc = new Gc(globals);
			else
				gc.SetGlobals(globals);
		}

		public bool GetNeedsRecalc()
		{
			return needsRecalc;
		}

		/// <summary>Maps bar index and value to the pixels of the y axis's plot area.</summary>
		public GeometryTransform GetTransform()
		{
			return new GeometryTransform(yAxis.GetPlotarea(), xAxis, yAxis);
		}

		public virtual void Draw(Graphics g)
		{
			Draw(g, false);
		}

		/// <summary>
		/// Recalculates when needed and draws every indicator, then every meta indicator. With
		/// pctChange the values are shown as change from the first displayed close.
		/// </summary>
		public virtual void Draw(Graphics g, bool pctChange)
		{
			if (needsRecalc)
			{
				Calculate();
				CalculateMetaIndicators();
				needsRecalc = false;
			}
			GeometryTransform t = GetTransform();
			if (pctChange)
			{
				double[] closes = dataHandler.GetTrimmedClosePrices();
				if (closes.Length > 0)
				{
					t.SetPercentageChangeTransform(true);
					t.SetPercentageChangeBaseValue(closes[0]);
				}
			}
			foreach (Indicator ind in indicators)
				ind.Draw(g, t);
			foreach (Indicator ind in metaIndicators)
				ind.Draw(g, t);
		}

		/// <summary>Marks each indicator's value at the bar under the mouse with a small dot.</summary>
		public void DrawActivePointers(Graphics g, int bar)
		{
			if (yAxis == null || globals == null)
				return;
			GeometryTransform t = GetTransform();
			ArrayList all = new ArrayList(indicators);
			all.AddRange(metaIndicators);
			foreach (Indicator ind in all)
			{
				if (ind is HorizontalLine || ind.GetStyle() == Indicator.INVISIBLE || ind.displayValues == null
					|| bar < 0 || bar >= ind.displayValues.Length)
					continue;
				double v = ind.displayValues[bar];
				if (double.IsInfinity(v) || double.IsNaN(v))
					continue;
				Point p = t.Point(bar, v);
				g.SetColor(ind.GetColor());
				g.FillOval(p.x - 3, globals.maxY - p.y - 3, 6, 6);
			}
		}

		/// <summary>Size of the legend that DrawLegend draws: delete button and name.</summary>
		public Dimension GetLegendSize(Graphics g)
		{
			g.SetFont(LegendFont());
			FontMetrics fm = g.GetFontMetrics();
			Image del = GetDeleteImage();
			int width = fm.StringWidth(GetName()) + 3;
			int height = fm.GetMaxAscent() + 2;
			if (del != null)
			{
				width += del.GetWidth(null) + 2;
				height = Math.Max(height, del.GetHeight(null));
			}
			return new Dimension(width, height);
		}

		/// <summary>
		/// Draws the delete button and the name, in the first indicator's colour, with the text
		/// baseline at p.y; returns the width used.
		/// </summary>
		public int DrawLegend(Graphics g, Point p)
		{
			g.SetFont(LegendFont());
			FontMetrics fm = g.GetFontMetrics();
			int x = p.x;
			Image del = GetDeleteImage();
			if (del != null)
			{
				deleteRectangle = new Rectangle(x, p.y - del.GetHeight(null), del.GetWidth(null), del.GetHeight(null));
				g.DrawImage(del, deleteRectangle.x, deleteRectangle.y, null);
				x += del.GetWidth(null) + 2;
			}
			string name = GetName();
			int ascent = fm.GetMaxAscent();
			legendRectangle = new Rectangle(x, p.y - ascent, fm.StringWidth(name) + 3, ascent + 2);
			Color c = indicators.Count > 0 ? ((Indicator)indicators[0]).GetColor() : legendColor;
			g.SetColor(c);
			g.DrawString(name, x + 1, p.y);
			return x + legendRectangle.width - p.x;
		}

		public bool LegendContains(Point p)
		{
			return legendRectangle != null && legendRectangle.Contains(p);
		}

		public bool DeleteBoxContains(Point p)
		{
			return deleteRectangle != null && deleteRectangle.Contains(p);
		}

		/// <summary>Highlighted drawing for Pickable: the study drawn again over itself.</summary>
		public virtual void Highlight(Graphics g)
		{
			Draw(g, false);
		}

		public void SetWindow(int id)
		{
			window = id;
		}

		/// <summary>Hit test for the drawn study; plain studies are picked through their legend.</summary>
		public virtual bool Contains(Point p)
		{
			return LegendContains(p);
		}

		private Font LegendFont()
		{
			return styleConstants != null ? styleConstants.GetSmallTextFont() : StyleConstants.smallTextFont;
		}

		private Image GetDeleteImage()
		{
			if (deleteImage == null)
				deleteImage = PChart.GetImage(GetType(), "btn_leg_delete.gif");
			return deleteImage;
		}
	}
}
