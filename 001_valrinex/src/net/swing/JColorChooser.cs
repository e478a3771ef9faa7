/*
 * Runs the native color dialog synchronously inside CreateDialog. The chooser's current color, if
 * set, seeds the dialog. An OK result stores the picked color back into the chooser and calls
 * okListener, and any other result calls cancelListener; both listeners get a null event. The
 * dialog has already closed when CreateDialog returns, so it always returns null.
 */
namespace net.swing {
using net.awt;
using net.awt.events;

public class JColorChooser
{
	private net.awt.Color color;

	public JColorChooser()
	{
	}

	public net.awt.Color GetColor()
	{
		return color;
	}

	public void SetColor(net.awt.Color color)
	{
		this.color = color;
	}

	public static JDialog CreateDialog(net.awt.AWTComponent parent, string title, bool modal, JColorChooser chooser, net.awt.events.ActionListener okListener, net.awt.events.ActionListener cancelListener)
	{
		System.Windows.Forms.ColorDialog dlg = new System.Windows.Forms.ColorDialog();
		net.awt.Window owner = null;
		if (parent != null)
			owner = SwingUtilities.FindOwner(parent);
		if (chooser.GetColor() != null)
			dlg.Color = chooser.GetColor().netColor;
		dlg.FullOpen = true;
		System.Windows.Forms.DialogResult result;
		if (owner != null)
			result = dlg.ShowDialog(owner.netForm);
		else
			result = dlg.ShowDialog();
		if (result == System.Windows.Forms.DialogResult.OK)
		{
			chooser.SetColor(new net.awt.Color(dlg.Color));
			if (okListener != null)
				okListener.ActionPerformed(null);
		}
		else if (cancelListener != null)
			cancelListener.ActionPerformed(null);
		return null;
	}
}
}
