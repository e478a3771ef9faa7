/*
 * Turns on antialiasing for a Graphics, which must be a Graphics2D.
 */
using net.awt;
namespace valrinex.prochart.chart
{
	public class Java2DRenderer
	{
		public static void  Setup(Graphics g)
		{
			((Graphics2D) g).SetRenderingHint(RenderingHints.KEY_ANTIALIASING, RenderingHints.VALUE_ANTIALIAS_ON);
			
		}
	}
}
