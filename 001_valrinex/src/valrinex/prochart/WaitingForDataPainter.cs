/*
 * Shows a spinning ring of dots while data loads. The constructor starts a thread that, every 100
 * ms, installs this object as the panel's paintable, repaints and advances paintCount. Stop clears
 * the thread field, which ends the loop, and removes the paintable.
 */
namespace valrinex.prochart {
using Color = net.awt.Color;
using Graphics = net.awt.Graphics;
using Point = net.awt.Point;
using Java2DRenderer = valrinex.prochart.chart.Java2DRenderer;

public class WaitingForDataPainter : net.lang.Runnable, Paintable {

	internal ChartPanel panel;

	internal System.Threading.Thread myThread;

	internal int radius = 50;

	internal int numCircles = 16;

	internal int paintCount = 0;

	/// Constructor Waiting.
	/// @param p
	public  WaitingForDataPainter(ChartPanel chartPanel) {
		panel = chartPanel;
		myThread = new System.Threading.Thread(new System.Threading.ThreadStart(Run));
		myThread.Start();
	}

	public virtual void Run() {
		while (myThread != null) {
			lock (this) {
				if (myThread == null)
					return;
				panel.SetPaintable(this); //get rid of the img buf
			}
			panel.Repaint();
			paintCount++;
			try {
				System.Threading.Thread.Sleep(100);
			} catch (System.Exception e) {
				System.Console.Error.WriteLine(e.StackTrace);
				return;
			}
		}
	}

	public void Stop() {
		lock (this) {
			myThread = null;
			panel.SetPaintable(null);
		}
	}

	/// <summary>
	/// The panel's buffered chart image is drawn first, so the dots appear on top of the last
	/// chart.
	/// </summary>
	public virtual void Paint(Graphics g) {
		if (panel.imageBuffer != null)
			g.DrawImage(panel.imageBuffer, 0, 0, panel);
		PaintCircles(g);
		
	}

	private void PaintCircles(Graphics g) {

		if (myThread == null)
			return;
		if (g == null)
			return;
		Color[] colors = new Color[numCircles];

		int min = 100;
		int max = 255;
		int inc;
		int cur;

		// Builds 16 grays from 100 up to 245, stored brightest first. Adding paintCount to each
		// dot's index moves the brightest dot one place around the ring per frame.
		for (inc = 0; inc < colors.Length; inc++) {
			cur = min + inc * (max - min) / numCircles;
			colors[colors.Length - inc - 1] = new Color(cur, cur, cur);
		}
		Java2DRenderer.Setup(g);
		Point center = new Point(
			panel.GetSize().width / 2,
			panel.GetSize().height / 2);

		for (int i = 0; i < numCircles; i++) {
			g.SetColor(colors[(paintCount + i) % numCircles]);
			double angle = i * (6.283185307179586 / numCircles);
			// Dots are 10-pixel circles placed at radius 50 from the panel center.
			int dx = (int) (System.Math.Cos(-angle) * radius);
			int dy = (int) (System.Math.Sin(-angle) * radius);
			g.FillArc(center.x + dx, center.y + dy, 10, 10, 0, 360);
		}
	}
}
}
