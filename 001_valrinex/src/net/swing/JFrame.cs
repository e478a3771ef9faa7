/*
 * Frame that fills its form with a docked JRootPane. Content-pane access and the preferred size
 * are forwarded to that root pane's content pane.
 */
namespace net.swing {
using System;
using net.awt;

public class JFrame:net.awt.Frame, WindowConstants
{
	private JRootPane rootPane;
	
	public JFrame(): this((string) null)
	{
	}
	
	public JFrame(string title):base(title)
	{
		rootPane = new JRootPane();
		rootPane.netControl.Dock = System.Windows.Forms.DockStyle.Fill;
		Add(rootPane);
	}
	
	public JRootPane GetRootPane()
	{
		return rootPane;
	}
	
	public AWTContainer GetContentPane()
	{
		return rootPane.GetContentPane();
	}
	
	public void SetContentPane(AWTContainer p)
	{
		rootPane.SetContentPane(p);
	}
	
	public override net.awt.Dimension GetPreferredSize()
	{
		return GetContentPane().GetPreferredSize();
	}
	
	public void SetDefaultCloseOperation(int op)
	{
		// Only operation 4 is handled: closing the form then disposes the frame and ends the
		// process with exit code 1. Any other value leaves the native close behaviour as it is.
		if (op == 4)
			netForm.FormClosing += new System.Windows.Forms.FormClosingEventHandler(AppExit);
	}
	
	private void AppExit(object sender, System.Windows.Forms.FormClosingEventArgs e)
	{
		Dispose();
		e.Cancel = true;
		System.Environment.Exit(1);
	}
}
}
