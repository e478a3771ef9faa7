/*
 * Reads and writes text through the Text property of the wrapped control.
 */
namespace net.swing.text
{
	public abstract class JTextComponent:JComponent
	{
		public JTextComponent()
		{
		}
		
		public string GetText()
		{
			return netControl.Text;
		}
		
		public void SetText(string text)
		{
			netControl.Text = text;
		}
	}
}
