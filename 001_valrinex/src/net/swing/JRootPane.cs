/*
 * Root pane holding one replaceable content pane under a BorderLayout. It starts with a JPanel
 * that itself uses BorderLayout. Layout runs while drawing of the content pane is suspended.
 * _FrameRootPane swaps in a NetUserControl and copies each added or removed child into its native
 * Controls collection.
 */
namespace net.swing {
using net.awt;
using net.controls;
using net.swing;

public class JRootPane:JPanel
{
	private AWTContainer contentPane;

	private System.Windows.Forms.Control glassControl;
	
	public JRootPane()
	{
		SetLayout(new BorderLayout());
		SetContentPane(new JPanel(new BorderLayout()));
	}
	
	public AWTContainer GetContentPane()
	{
		return contentPane;
	}
	
	public void  SetContentPane(AWTContainer newPanel)
	{
		// The old content pane is removed before the new one is added, so only one is a child at a
		// time.
		if (contentPane != null)
			Remove(contentPane);
		contentPane = newPanel;
		Add(newPanel);
	}
	
	public AWTComponent GetGlassPane()
	{
		return null;
	}
	
	public void  SetGlassPane(AWTComponent glassPane)
	{
	}
	
	public void  SetDefaultButton(JButton b)
	{
		// Marking the button OK and making it the form's AcceptButton lets Enter press it and
		// close a modal form with OK. The button must already be on a form, because FindForm is
		// used.
		b.netButton.DialogResult = System.Windows.Forms.DialogResult.OK;
		b.netButton.FindForm().AcceptButton = b.netButton;
	}
	
	public override void  Layout()
	{
		GetContentPane().SuspendDrawing();
		try
		{
			base.Layout();
		}
		finally
		{
			// Drawing is resumed in finally, so an exception during layout still resumes drawing.
			GetContentPane().ResumeDrawing();
		}
	}
}

public class _FrameRootPane:JRootPane
{
	protected override System.Windows.Forms.Control CreateControl()
	{
		return new NetUserControl(this);
	}
	
	public override void  Add(AWTComponent comp, object p)
	{
		base.Add(comp, p);
		// The native child is added after the base registration and removed before the base
		// removal.
		netControl.Controls.Add(comp.netControl);
	}
	
	public override void  Remove(AWTComponent comp)
	{
		netControl.Controls.Remove(comp.netControl);
		base.Remove(comp);
	}
	
	public override void  Paint(Graphics g)
	{
		
	}
}
}
