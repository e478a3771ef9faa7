/*
 * Reads stack definitions from XML: one child element of the root per stack, holding the
 * elements name, location, marginUrl, fixAddress, fixPort and fixSSL. DTDs are refused. A missing
 * element or a value that does not parse throws, which EncryptedStackDefinitionLoader logs.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml;
using System.Xml.Linq;

namespace Foundation
{
    public class XmlStackDefinitionLoader : StackDefinitionLoader
    {
        private readonly TextReader reader;

        public XmlStackDefinitionLoader(TextReader reader)
        {
            this.reader = reader;
        }

        public IEnumerable<StackConfiguration.StackDefinition> GetStackDefinitions()
        {
            XElement doc;
            var settings = new XmlReaderSettings { DtdProcessing = DtdProcessing.Prohibit, XmlResolver = null };
            using (XmlReader xmlReader = XmlReader.Create(reader, settings))
            {
                doc = XElement.Load(xmlReader);
            }

            return doc.Elements().Select(stack => new StackConfiguration.StackDefinition(
                (string)stack.Element("name"),
                (string)stack.Element("location"),
                (string)stack.Element("marginUrl"),
                (string)stack.Element("fixAddress"),
                Int32.Parse((string)stack.Element("fixPort")),
                Boolean.Parse((string)stack.Element("fixSSL")))).ToList();
        }
    }
}
