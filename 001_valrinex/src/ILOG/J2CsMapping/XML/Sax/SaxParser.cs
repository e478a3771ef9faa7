/*
 * Drives a SAX-style content handler from the .NET pull reader. Parse reads nodes in order and
 * turns each one into the matching callback, keeping a stack of namespace prefixes so that prefix
 * mappings opened on an element can be ended at its end tag. Both Handler and ErrorHandler must be
 * set before Parse. Any exception during reading or inside a callback becomes a parse exception
 * carrying the line number and goes to the error handler instead of being thrown.
 */
using System;
using System.Collections;
using System.Xml;
namespace ILOG.J2CsMapping.XML.Sax
{
	public class SaxParser:ISaxParser
	{
		public IErrorHandler ErrorHandler
		{
			get
			{
				return errorHandler;
			}
			set
			{
				errorHandler = value;
			}
		}
		
		public IContentHandler Handler
		{
			get
			{
				return handler;
			}
			set
			{
				handler = value;
			}
		}
		
		public virtual void  Parse(System.IO.TextReader text)
		{
			Stack prefixStack = new Stack();
			Locator locator = new Locator();
			SAXParseException parseException = new SAXParseException();
			Attributes attributes = new Attributes();
			XmlTextReader reader = null;
			try
			{
				try
				{
					reader = new XmlTextReader(text);
					// With no resolver, external DTDs and entities are not fetched.
					reader.XmlResolver = null;
					// The xmlns namespace URI, added to the reader's name table, picks out
					// namespace declarations among the attributes.
					object xmlnsUri = reader.NameTable.Add("http://www.w3.org/2000/xmlns/");
					handler.StartDocument();
					while (reader.Read())
					{
						System.String prefix = "";
						// The locator is refreshed and handed to the handler on every node, so
						// callbacks see the current line and column.
						locator.LineNumber = reader.LineNumber;
						locator.ColumnNumber = reader.LinePosition;
						handler.SetDocumentLocator(locator);
						switch (reader.NodeType)
						{
							case XmlNodeType.Element:
								// A null marks where this element's prefixes begin on the stack.
								prefixStack.Push(null);
								attributes = new Attributes();
								while (reader.MoveToNextAttribute())
								{
									if (reader.NamespaceURI.Equals(xmlnsUri))
									{
										prefix = "";
										// xmlns:p declares prefix p, while a bare xmlns declares
										// the default namespace, mapped under the empty prefix.
										if (reader.Prefix == "xmlns")
											prefix = reader.LocalName;
										prefixStack.Push(prefix);
										handler.StartPrefixMapping(prefix, reader.Value);
									}
									else
									{
										attributes.AddAttribute(reader.NamespaceURI, reader.LocalName, reader.Name, "CDATA", reader.Value);
									}
								}
								// Returns from the attributes to the element node so that the
								// names passed to StartElement are the element's own.
								reader.MoveToElement();
								Handler.StartElement(reader.NamespaceURI, reader.LocalName, reader.Name, attributes);
								// Self-closing elements produce no EndElement node, so the end
								// callback is sent here.
								if (reader.IsEmptyElement)
								{
									handler.EndElement(reader.NamespaceURI, reader.LocalName, reader.Name);
									prefix = (System.String) prefixStack.Pop();
									while (prefix != null)
									{
										handler.EndPrefixMapping(prefix);
										prefix = (System.String) prefixStack.Pop();
									}
								}
								break;
							case XmlNodeType.EndElement:
								handler.EndElement(reader.NamespaceURI, reader.LocalName, reader.Name);
								// Pops prefixes until it reaches the null marker pushed by the
								// start tag, calling EndPrefixMapping for each prefix met.
								prefix = (System.String) prefixStack.Pop();
								while (prefix != null)
								{
									handler.EndPrefixMapping(prefix);
									prefix = (System.String) prefixStack.Pop();
								}
								break;
							case XmlNodeType.Text:
							case XmlNodeType.CDATA:
							case XmlNodeType.SignificantWhitespace:
								handler.Characters(reader.Value.ToCharArray(), 0, reader.Value.Length);
								break;
							case XmlNodeType.ProcessingInstruction:
								handler.ProcessingInstruction(reader.Name, reader.Value);
								break;
							case XmlNodeType.Whitespace:
								char[] whitespace = reader.Value.ToCharArray();
								handler.IgnorableWhitespace(whitespace, 0, whitespace.Length);
								break;
							case XmlNodeType.Entity:
								handler.SkippedEntity(reader.Name);
								break;
							// Attribute and entity reference nodes produce no callback.
							case XmlNodeType.Attribute:
								break;
							case XmlNodeType.EntityReference:
								break;
						}
					}
					handler.EndDocument();
				}
				catch (System.Exception ex)
				{
					// EndDocument is not sent after a failure; the error handler gets the line
					// reached and the innermost exception's text, with an empty system id.
					parseException.LineNumber = reader.LineNumber;
					parseException.SystemID = "";
					parseException.setMessage(ex.GetBaseException().ToString());
					errorHandler.Error(parseException);
				}
			}
			finally
			{
				// Closes the reader after both success and failure unless it is already closed.
				if (!(reader.ReadState == ReadState.Closed))
					reader.Close();
			}
		}
		
		public virtual void  Parse(System.String text)
		{
			Parse(new System.IO.StringReader(text));
		}
		
		public void  SetFeature(System.String s, bool b)
		{
		}
		
		public void  SetProperty(System.String s, System.Object schemaLanguage)
		{
		}
		
		private IContentHandler handler = null;
		private IErrorHandler errorHandler = null;
	}
}
