/*
 * Keeps a chart panel and, when constructed, starts a new thread that runs Run.
 */
using net.lang;

namespace valrinex.prochart
{
	public class UpdateMessenger : Runnable
	{
		new internal ChartPanel panel;

		internal UpdateMessenger(ChartPanel panel)
		{
			this.panel = panel;
			System.Threading.Thread t = new System.Threading.Thread(Run);
			t.Start();
		}

		public virtual void Run()
		{
		}
	}
}
