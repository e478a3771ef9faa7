/*
 * Maps chart data values to pixel coordinates inside the plot area, using the axis ranges as the
 * data window and the plot-area fractions scaled by the global maximum width and height as the
 * pixel window. When percentage-change mode is on, each y value first becomes (y − base) / base,
 * so y = 55 with base 50 maps as 0.1. The setters decide whether that conversion happens in Point
 * and PointList.
 */
namespace valrinex.prochart.chart {
	public class GeometryTransform : Transform {

		private bool usePercentageChangeTransform = false;
		private double percentageChangeBaseValue = 0;

		/// <summary>
		/// Constructs a <code>GeometryTransform</code>.
		/// </summary>
		public GeometryTransform(Plotarea plotarea, Axis xAxis, Axis yAxis) : base(xAxis.GetAxisStart(), yAxis.GetAxisStart(), xAxis.GetAxisEnd(), yAxis.GetAxisEnd(), (int)(plotarea.llX * yAxis.globals.maxX), (int)(plotarea.llY * yAxis.globals.maxY), (int)(plotarea.urX * yAxis.globals.maxX), (int)(plotarea.urY * yAxis.globals.maxY)) {
			logYScaling = yAxis.GetLogScaling();
		}

		/// <summary>
		/// Constructs a <code>GeometryTransform</code>.
		/// </summary>
		public GeometryTransform(Plotarea plotarea, Axis xAxis, Axis yAxis, double baseValue) : base(xAxis.GetAxisStart(), (1 + yAxis.GetAxisStart()) * baseValue, xAxis.GetAxisEnd(), (1 + yAxis.GetAxisEnd()) * baseValue, (int)(plotarea.llX * yAxis.globals.maxX), (int)(plotarea.llY * yAxis.globals.maxY), (int)(plotarea.urX * yAxis.globals.maxX), (int)(plotarea.urY * yAxis.globals.maxY)) {
		}

		public double GetPercentageChangeBaseValue() {
			return percentageChangeBaseValue;
		}

		public void SetPercentageChangeTransform(bool pct) {
			usePercentageChangeTransform = pct;
		}

		public void SetPercentageChangeBaseValue(double baseValue) {
			// A zero base turns percentage mode off and keeps the old base, so Point never divides
			// by zero.
			if (baseValue == 0) {
				usePercentageChangeTransform = false;
			}
			else {
				 percentageChangeBaseValue = baseValue;
			}
		}

		public bool IsPercentageChangeTransform() {
			return usePercentageChangeTransform;
		}

		public override net.awt.Point[] PointList(double[] x, double[] y) {
			if (usePercentageChangeTransform) {
				// Converts a copy, so the caller's y array keeps its values for the next call.
				y = (double[])y.Clone();
				for (int i = 0; i < y.Length;i++) {
					y[i] = (y[i] - percentageChangeBaseValue) / percentageChangeBaseValue;
				}
			}

			net.awt.Point[] r = new net.awt.Point[x.Length];

			for (int i = 0; i < x.Length;i++) {
				r[i] = base.Point(x[i], (y[i]));
			}

			return r;
		}

		public override net.awt.Point Point(double x, double y) {
			if (usePercentageChangeTransform) {
				y = (y - percentageChangeBaseValue) / percentageChangeBaseValue;
			}
			return base.Point(x, y);
		}
	}
}
