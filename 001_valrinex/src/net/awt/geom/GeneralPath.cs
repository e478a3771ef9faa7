/*
 * Records straight line segments into a GDI+ GraphicsPath. Only the first MoveTo sets the start
 * point that ClosePath draws back to; later MoveTo calls move the pen and start a new figure. A LineTo before any
 * MoveTo adds no segment but still moves the pen.
 */
namespace net.awt.geom {
using System.Drawing.Drawing2D;

public class GeneralPath:Path2D.Float
{
	internal System.Drawing.Drawing2D.GraphicsPath netPath;
	private bool started;
	private float startX;
	private float startY;
	private float x;
	private float y;

	public GeneralPath()
	{
		netPath = new System.Drawing.Drawing2D.GraphicsPath();
	}

	public void MoveTo(double x, double y)
	{
		this.x = (float) x;
		this.y = (float) y;
		if (!started)
		{
			startX = this.x;
			startY = this.y;
			started = true;
		}
		else
			netPath.StartFigure();
	}

	public void LineTo(double x2, double y2)
	{
		if (started)
			netPath.AddLine(x, y, (float) x2, (float) y2);
		x = (float) x2;
		y = (float) y2;
	}

	public void ClosePath()
	{
		if (started)
			LineTo(startX, startY);
	}
	
	
	~GeneralPath()
	{
		netPath.Dispose();
    }
}
}
