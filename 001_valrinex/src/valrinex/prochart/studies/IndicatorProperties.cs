/*
 * Snapshots an indicator's drawing settings (styles, line width, colors, name, and the level of a
 * horizontal line) so they can be kept or copied apart from the indicator.
 */
using System;
using net.awt;

namespace valrinex.prochart.studies
{
	public class IndicatorProperties:System.ICloneable
	{
		internal int style;
		internal int lineWidth;
		internal int lineStyle;
		internal int markerStyle;
		internal int spanFillStyle;
		internal bool useUpDownColors = false;
		internal Color color = Color.black;
		internal Color downColor = Color.red;
		internal String name = "";
		internal double level = 0;

		/// <summary> constructor
		///
		/// </summary>
		/// <param name="ind">the Indicator whose properties are copied
		/// </param>
		public IndicatorProperties(Indicator ind)
		{
			style = ind.style;
			lineWidth = ind.lineWidth;
			lineStyle = ind.lineStyle;
			markerStyle = ind.markerStyle;
			spanFillStyle = ind.spanFillStyle;
			useUpDownColors = ind.useUpDownColors;
			color = ind.color;
			downColor = ind.downColor;
			name = ind.name;

            // Only a HorizontalLine has a level to copy; for other indicators level stays 0.
            if (ind is HorizontalLine)
            {
                level = ((HorizontalLine)ind).level;
            }
		}

		/// <summary>
		/// This constructor sets no level, so level is 0.
		/// </summary>
		public IndicatorProperties(System.String name_, int style_, int lineWidth_, int lineStyle_, int markerStyle_, int spanFillStyle_, bool upDown, Color color_, Color dn)
		{
			style = style_;
			lineWidth = lineWidth_;
			lineStyle = lineStyle_;
			markerStyle = markerStyle_;
			spanFillStyle = spanFillStyle_;
			color = color_;
			downColor = dn;
			useUpDownColors = upDown;
			name = name_;
		}

	    public virtual System.Object Clone()
		{
			try
			{
				// MemberwiseClone copies field values, so the clone shares the same Color objects.
				return MemberwiseClone();
			}
			catch (Exception /*e*/)
			{
				return null;
			}
		}
	}
}
