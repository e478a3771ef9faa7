/*
 * Exception for XML errors that keeps the message, system id, line and column passed to its
 * constructor; Message returns the stored text because the base exception is built without it.
 */
using System;
namespace ILOG.J2CsMapping.XML
{
	public class XmlException:System.Exception
	{
		private System.String message;
		private System.String systemId;
		private int line;
		private int column;
		
		public override System.String Message
		{
			get
			{
				return message;
			}
		}
		
		public XmlException(System.String message, System.String systemId, int line, int column)
		{
			this.message = message;
			this.systemId = systemId;
			this.line = line;
			this.column = column;
		}
		
		public System.String GetSystemId()
		{
			return systemId;
		}
		
		public int GetLine()
		{
			return line;
		}
		
		public int GetColumn()
		{
			return column;
		}
	}
}
