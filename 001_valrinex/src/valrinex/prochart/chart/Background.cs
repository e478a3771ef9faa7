/*
 * Fills the chart area from (0,0) to the globals' maxX and maxY through its Gc, first setting a
 * gradient from the shared static baseColor when one is set; SetGlobals updates both.
 */
using net.awt;
namespace valrinex.prochart.chart
{
	public class Background
	{

		new internal Globals globals;

		new internal Gc gc;

		public static Color baseColor = null;

		public Background(Globals gl)
		{
			gc = new Gc(gl);
			globals = gl;
		}

		public void Draw(Graphics g)
		{
			if (baseColor != null)
			{
				gc.SetSecondaryFillColor(baseColor);
				gc.SetFillStyle(0);
				gc.SetGradient(2);
			}
			gc.FillRect(g, new Point(0, 0), new Point(globals.maxX, globals.maxY));
		}

		public Gc GetGc()
		{
			return gc;
		}

		public void SetGlobals(Globals gl)
		{
			globals = gl;
			gc.globals = gl;
		}
	}
}
