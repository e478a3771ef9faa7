/*
 * Shows confirmation and message boxes through the native MessageBox. Option types are translated
 * to button sets, and dialog results back to the option constants. The constructor and
 * CreateDialog instead build a modal JDialog that shows the message as a label. The static methods
 * never read the instance fields.
 */
namespace net.swing {
using System;
using net.awt;
using test;

public class JOptionPane
{
	public const int DEFAULT_OPTION = - 1;
	public const int YES_NO_OPTION = 0;
	public const int YES_NO_CANCEL_OPTION = 1;
	public const int OK_CANCEL_OPTION = 2;
	public const int YES_OPTION = 0;
	public const int NO_OPTION = 1;
	public const int CANCEL_OPTION = 2;
	public const int OK_OPTION = 0;
	public const int CLOSED_OPTION = - 1;
	public const int ERROR_MESSAGE = 0;
	public const int INFORMATION_MESSAGE = 1;
	public const int WARNING_MESSAGE = 2;
	public const int QUESTION_MESSAGE = 3;
	public const int PLAIN_MESSAGE = - 1;
	private object message;
	private int messageType;
	private int optionType;
	private object value;
	
	public JOptionPane(object message, int messageType, int optionType)
	{
		this.message = message;
		this.messageType = messageType;
		this.optionType = optionType;
	}
	
	public object GetValue()
	{
		return value;
	}
	
	public void SetValue(object value)
	{
		this.value = value;
	}
	
	public JDialog CreateDialog(AWTComponent parentComponent, string title)
	{
		// Builds a modal dialog that shows only the message, in the north area. Pack sizes it
		// before it is placed at the parent's location, so parentComponent must not be null here.
		JDialog dlg = new JDialog(SwingUtilities.FindOwner(parentComponent), title, true);
		AWTContainer p = dlg.GetContentPane();
		p.SetLayout(new BorderLayout());
		if (message != null)
			p.Add(new JLabel(message.ToString()), BorderLayout.NORTH);
		dlg.SetResizable(false);
		dlg.Pack();
		dlg.SetLocation(parentComponent.GetLocation());
		return dlg;
	}
	
	public static int ShowConfirmDialog(AWTComponent parentComponent, object message, string title, int optionType)
	{
		// Simple HTML markup is stripped: the html tags are removed, and each <br> becomes a line
		// break. For example, "<html>Save?<br>Now</html>" becomes "Save?" and "Now" on two lines.
		// Other tags stay as text.
		string text = message.ToString();
		text = text.Replace("<html>", "");
		text = text.Replace("</html>", "");
		text = text.Replace("<br>", "\r\n");

		string caption = title;
		
		System.Windows.Forms.MessageBoxButtons mbu = System.Windows.Forms.MessageBoxButtons.OK; 
		// Any other option type, including DEFAULT_OPTION, keeps the single OK button.
		switch (optionType)
		{
			case YES_NO_OPTION: mbu = System.Windows.Forms.MessageBoxButtons.YesNo; break;
			case YES_NO_CANCEL_OPTION: mbu = System.Windows.Forms.MessageBoxButtons.YesNoCancel; break;
			case OK_CANCEL_OPTION: mbu = System.Windows.Forms.MessageBoxButtons.OKCancel; break;
		}
		
		// No icon is ever shown, since no message type reaches this method.
		System.Windows.Forms.MessageBoxIcon mis = System.Windows.Forms.MessageBoxIcon.None; 
		
		System.Windows.Forms.DialogResult res;
		net.awt.Window owner = SwingUtilities.FindOwner(parentComponent);
		// When an owner form is found, the box is shown modal over it; otherwise it is shown
		// without an owner.
		if (owner != null)
			res = System.Windows.Forms.MessageBox.Show(owner.netForm, text, caption, mbu, mis);
		else
			res = System.Windows.Forms.MessageBox.Show(text, caption, mbu, mis);
		
		// OK and Yes both give 0, matching OK_OPTION and YES_OPTION. No gives 1, Cancel gives 2,
		// and any other result gives -1, matching CLOSED_OPTION.
		switch (res)
		{
			case System.Windows.Forms.DialogResult.OK: return 0;
			case System.Windows.Forms.DialogResult.Yes: return 0;
			case System.Windows.Forms.DialogResult.No: return 1;
			case System.Windows.Forms.DialogResult.Cancel: return 2;
			default: return  - 1;
		}
	}
	
	public static void  ShowMessageDialog(AWTComponent parentComponent, object message, string title)
	{
		// Message dialogs reuse the confirm path with DEFAULT_OPTION, so they show one OK button
		// and drop the result. The two-argument overload passes an empty title.
		ShowConfirmDialog(parentComponent, message, title, DEFAULT_OPTION);
	}
	
	public static void  ShowMessageDialog(AWTComponent parentComponent, object message)
	{
		ShowMessageDialog(parentComponent, message, "");
	}
}
}
