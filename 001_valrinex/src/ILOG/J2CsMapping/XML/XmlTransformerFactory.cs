/*
 * Builds XslCompiledTransform objects from a stylesheet given as a file, a URI string or an
 * XmlReader. Each call compiles a new transform and shares no state with others, and Load throws
 * if the stylesheet cannot be read or compiled.
 */
using System;
using System.Xml;
using System.Xml.Xsl;
namespace ILOG.J2CsMapping.XML
{
	public class XmlTransformerFactory
	{
		public static XmlTransformerFactory NewInstance()
		{
			return new XmlTransformerFactory();
		}
		
		public XslCompiledTransform NewTransformer(System.IO.FileInfo file)
		{
			XslCompiledTransform transform = new XslCompiledTransform();
			transform.Load(file.FullName);
			return transform;
		}
		
		public XslCompiledTransform NewTransformer(System.String uri)
		{
			XslCompiledTransform transform = new XslCompiledTransform();
			transform.Load(uri);
			return transform;
		}
		
		public XslCompiledTransform NewTransformer(XmlReader source)
		{
			XslCompiledTransform transform = new XslCompiledTransform();
			transform.Load(source);
			return transform;
		}
	}
}
