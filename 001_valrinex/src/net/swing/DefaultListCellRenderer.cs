/*
 * List cell renderer built on JLabel whose constructor and GetListCellRendererComponent only
 * report the call through test.Debug.Api; the method returns null.
 */
using test;
using net.awt;

namespace net.swing{
	public class DefaultListCellRenderer : JLabel, ListCellRenderer
	{
		public DefaultListCellRenderer()
		{
		test.Debug.Api("public javax.swing.DefaultListCellRenderer()");
		}

		public virtual AWTComponent GetListCellRendererComponent(JList p1, object p2, int p3, bool p4, bool p5)
		{
		test.Debug.Api("public java.awt.Component javax.swing.DefaultListCellRenderer.getListCellRendererComponent(javax.swing.JList,java.lang.Object,int,boolean,boolean)");

		return default(AWTComponent);
		}
	}
}
