/*
 * Exception type that carries no message or data beyond the System.Exception defaults.
 */
using System;
namespace ILOG.J2CsMapping.XML
{
	public class XmlTransformerException:System.Exception
	{
		public XmlTransformerException()
		{
		}
	}
}
