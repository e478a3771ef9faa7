/*
 * Text area whose constructors and members only log their signature through Debug.Api. Text passed
 * to the constructors, Append or Insert is discarded, SetColumns and SetLineWrap change nothing,
 * and GetColumns always returns 0.
 */
namespace net.swing {
using System;
using test;

public class JTextArea:net.swing.text.JTextComponent
{
	
	public JTextArea()
	{
		Debug.Api("public net.swing.JTextArea()");
		
	}
	
	public JTextArea(string p1)
	{
		Debug.Api("public net.swing.JTextArea(java.lang.String)");
		
	}
	
	public JTextArea(int p1, int p2)
	{
		Debug.Api("public net.swing.JTextArea(int,int)");
		
	}
	
	public JTextArea(string p1, int p2, int p3)
	{
		Debug.Api("public net.swing.JTextArea(java.lang.String,int,int)");
		
	}
	
	public void Append(string p1)
	{
		Debug.Api("public void net.swing.JTextArea.append(java.lang.String)");
	}
	
	public void Insert(string p1, int p2)
	{
		Debug.Api("public void net.swing.JTextArea.insert(java.lang.String,int)");
	}
	
	public void SetColumns(int p1)
	{
		Debug.Api("public void net.swing.JTextArea.setColumns(int)");
	}
	
	public int GetColumns()
	{
		Debug.Api("public int net.swing.JTextArea.getColumns()");
		return 0;
	}
	
	public void SetLineWrap(bool p1)
	{
		Debug.Api("public void net.swing.JTextArea.setLineWrap(boolean)");
	}
}
}
