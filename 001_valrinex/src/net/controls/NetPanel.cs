/*
 * Windows Forms panel holding a Java-style component's children, with its scrolling wrapped in a
 * drawing pause.
 */
using valrinex.prochart.ui;

using AWTComponent = net.awt.AWTComponent;

// The C# Panel doesn't allow the JavaPanel's children to go off the screen
//  (on pane below).  So we have to stop redrawing while the panel is
//  scrolling.

namespace net.controls{
	public class NetPanel : System.Windows.Forms.Panel
	{
		private AWTComponent javaPanel;
		
		public NetPanel(AWTComponent javaPanel)
		{
			this.javaPanel = javaPanel;
		}
		
		protected override void OnScroll(System.Windows.Forms.ScrollEventArgs se)
		{
			// Stop redrawing
			javaPanel.SuspendDrawing();
			// The finally block turns drawing back on even when the base scroll handling throws,
			// so the panel never stays frozen.
			try {
				base.OnScroll(se);
			} finally {
				javaPanel.ResumeDrawing();
			}
		}
	}
}
