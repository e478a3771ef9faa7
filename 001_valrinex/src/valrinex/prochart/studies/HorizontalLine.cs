/*
 * A study indicator that is one fixed level, such as the 70 and 30 bands of an RSI. It draws a
 * line across the displayed bars at that level in its own colour and line style, and, when the
 * oscillator hides its axis labels, writes the level beside the plot instead.
 */
using System;
using net.awt;
using valrinex.prochart.chart;

namespace valrinex.prochart.studies
{
	public class HorizontalLine : Indicator
	{
		/// <summary>The level, in the study's value units.</summary>
		internal double level;

		public HorizontalLine(Study s, string name, double value, Color c) : base(s, name, c)
		{
			level = value;
			SetDefaultProperties();
		}

		public double GetValue()
		{
			return level;
		}

		public void SetValue(double value)
		{
			level = value;
		}

		public override double ValueAtIndex(int index)
		{
			return level;
		}

		/// <summary>A line from the first displayed bar to the last; the INVISIBLE style draws nothing.</summary>
		public override void Draw(Graphics g, GeometryTransform t)
		{
			if (style == INVISIBLE)
				return;
			Gc gc = parentStudy.gc;
			gc.SetLineColor(GetColor());
			gc.SetLineWidth(lineWidth);
			// The indicator's SOLID, DASHED and DOTTED map to the graphics context's -1, 0 and 1.
			gc.SetLineStyle(lineStyle - 1);
			gc.DrawLine(g, t.Point(0, level), t.Point(parentStudy.dataHandler.GetDisplayCount(), level));
			gc.SetLineStyle(Gc.LINE_SOLID);
		}

		/// <summary>
		/// Writes the level at x, at the line's height, when that lies between the plot's top and
		/// bottom edges (screen pixels).
		/// </summary>
		public void DrawLabels(Graphics g, int x, int topEdge, int bottomEdge, GeometryTransform t)
		{
			int y = parentStudy.globals.maxY - t.Point(0, level).y;
			if (y < topEdge || y > bottomEdge)
				return;
			g.SetColor(GetColor());
			g.DrawString(level.ToString("0.##"), x, y + g.GetFontMetrics().GetAscent() / 2);
		}
	}
}
