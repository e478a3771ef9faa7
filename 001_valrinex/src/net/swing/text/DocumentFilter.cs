/*
 * Logs each constructor and method call by passing its signature text to test.Debug.Api and does
 * nothing else. A subclass that calls base.InsertString or base.Replace therefore records the call
 * without changing any text. FilterBypass follows the same pattern for its own members.
 */
namespace net.swing.text {
	public class DocumentFilter {
		public DocumentFilter() {
			test.Debug.Api("public net.swing.text.DocumentFilter()");
		}
		
		public virtual void Replace(FilterBypass p1, int p2, int p3, System.String p4, AttributeSet p5) {
			test.Debug.Api("public void net.swing.text.DocumentFilter.replace(net.swing.text.DocumentFilter$FilterBypass,int,int,java.lang.String,net.swing.text.AttributeSet) throws net.swing.text.BadLocationException");
		}
		
		public virtual void InsertString(FilterBypass p1, int p2, System.String p3, AttributeSet p4) {
			test.Debug.Api("public void net.swing.text.DocumentFilter.insertString(net.swing.text.DocumentFilter$FilterBypass,int,java.lang.String,net.swing.text.AttributeSet) throws net.swing.text.BadLocationException");
		}
		
		/// <summary>
		/// Abstract only in its declaration; its methods are not virtual, so subclasses can hide
		/// them but not override them.
		/// </summary>
		public abstract class FilterBypass {
			public FilterBypass() {
				test.Debug.Api("public net.swing.text.DocumentFilter$FilterBypass()");
			}
			
			public void Replace(int p1, int p2, System.String p3, AttributeSet p4) {
				test.Debug.Api("public abstract void net.swing.text.DocumentFilter$FilterBypass.replace(int,int,java.lang.String,net.swing.text.AttributeSet) throws net.swing.text.BadLocationException");
			}
			
			public void InsertString(int p1, System.String p2, AttributeSet p3) {
				test.Debug.Api("public abstract void net.swing.text.DocumentFilter$FilterBypass.insertString(int,java.lang.String,net.swing.text.AttributeSet) throws net.swing.text.BadLocationException");
			}
		}
	}
}
