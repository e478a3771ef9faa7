/*
 * Applet panel whose constructor and members only log their signature through Debug.Api. The
 * getters always return null, so callers get no code base, parameter or image.
 */
namespace net.applet {
using System;
using net.awt;
using test;

public class Applet:AWTContainer
{
	
	public Applet()
	{
		Debug.Api("public net.applet.Applet() throws net.awt.HeadlessException");
		
	}
	
	public Uri GetCodeBase()
	{
		Debug.Api("public java.net.URL net.applet.Applet.getCodeBase()");
		return null;
	}
	
	public string GetParameter(string p1)
	{
		Debug.Api("public java.lang.String net.applet.Applet.getParameter(java.lang.String)");
		return null;
	}
	
	public Image GetImage(Uri p1, string p2)
	{
		Debug.Api("public net.awt.Image net.applet.Applet.getImage(java.net.URL,java.lang.String)");
		return null;
	}
}
}
