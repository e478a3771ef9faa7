/*
 * Shows a text tip after a short pause. SetVisible stores the text and point, resets the wait and
 * starts a background thread if none is running. Run sleeps in 50 ms steps until 500 ms pass or
 * runThread is cleared, then sizes the tip to the text, keeps it within the parent width and shows
 * it Y_OFFSET pixels above a point clamped to at least Y_OFFSET. StopThread hides the tip and sets
 * wasStopped so that a pending Run exits without showing it.
 */
using System;
using System.Runtime.CompilerServices;
using System.Threading;

namespace valrinex.prochart
{
	[Serializable]
	public class TooltipComponent : net.awt.AWTComponent, net.lang.Runnable
	{
		internal const int Y_OFFSET = 15;
		internal net.awt.Point where;

		public void SetVisible(string text, net.awt.Point where)
		{
			this.text = text;
			this.where = where;
			// Calling again while the thread waits restarts the 500 ms count rather than starting
			// a second thread.
			lock (this)
			{
				waitTime = 0L;
				wasStopped = false;
				if (runThread == null)
				{
					runThread = new Thread(new ThreadStart(Run));
					runThread.Start();
				}
			}
		}
		public void StopThread()
		{
			lock (this)
			{
				wasStopped = true;
				runThread = null;
				SetVisible(false);
			}
		}
		public virtual void Run()
		{
			while (runThread == Thread.CurrentThread && waitTime < 500L)
			{
				try
				{
					Thread.Sleep(50);
				}
				catch (ThreadInterruptedException)
				{
					runThread = null;
					return;
				}
				waitTime += 50L;
			}
			lock (this)
			{
				if (wasStopped || runThread != Thread.CurrentThread)
					return;
				runThread = null;
				if (where.y < Y_OFFSET)
					where.y = Y_OFFSET;
				net.awt.FontMetrics metrics = GetParent().GetGraphics().GetFontMetrics();
				SetSize(metrics.StringWidth(text) + 6, metrics.GetMaxAscent() + 6);
				where.x = Math.Min(parentContainer.GetSize().width - (metrics.StringWidth(text) + 6), where.x);
				SetLocation(where.x, where.y - Y_OFFSET);
				SetVisible(true);
			}
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		public override void Update(net.awt.Graphics g)
		{
			Paint(g);
		}
		public void Paint(net.awt.Graphics g, valrinex.prochart.ui.StyleConstants styleConstants)
		{
			g.SetColor(net.awt.Color.white);
			net.awt.Dimension size = GetSize();
			g.FillRect(0, 0, size.width, size.height);
			g.SetColor(net.awt.Color.black);
			g.DrawRect(0, 0, size.width - 1, size.height - 1);
			g.SetFont(styleConstants.GetMediumTextFont());
			g.DrawString(text, 3, size.height - 3);
		}
		public string text = "";
		internal Thread runThread = null;
		internal long waitTime = 0L;
		internal net.awt.AWTContainer parentContainer = null;
		internal bool wasStopped = false;
		public TooltipComponent()
		{
		}
	}
}
