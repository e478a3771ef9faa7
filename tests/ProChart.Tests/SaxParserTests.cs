/*
 * Parses a small document with a CDATA section and an xml:space="preserve" element, then checks
 * that all character data reaches the handler's Characters callback as one string.
 */
using System;
using System.Text;
using ILOG.J2CsMapping.XML.Sax;
using NUnit.Framework;

namespace ProChart.Tests
{
    [TestFixture]
    public class SaxParserTests
    {
        /// <summary>Collects the text that reaches Characters.</summary>
        private class TextHandler : IContentHandler
        {
            public readonly StringBuilder Text = new StringBuilder();
            /// <summary>
            /// StringBuilder.Append(char[], int, int) takes a count as its third argument, so end
            /// is used as a length.
            /// </summary>
            public void Characters(char[] ch, int start, int end) { Text.Append(ch, start, end); }
            public void SetDocumentLocator(Locator locator) { }
            public void StartDocument() { }
            public void EndDocument() { }
            public void ProcessingInstruction(String target, String data) { }
            public void StartPrefixMapping(String prefix, String uri) { }
            public void EndPrefixMapping(String prefix) { }
            public void StartElement(String namespaceURI, String localName, String rawName, IAttributes atts) { }
            public void EndElement(String namespaceURI, String localName, String rawName) { }
            public void IgnorableWhitespace(char[] ch, int start, int end) { }
            public void SkippedEntity(String name) { }
        }

        [Test]
        public void CDataAndPreservedSpaceReachCharacters()
        {
            TextHandler handler = new TextHandler();
            SaxParser parser = new SaxParser();
            parser.Handler = handler;
            parser.Parse("<a>1 <![CDATA[< 2]]><b xml:space=\"preserve\"> </b></a>");
            // "1 " comes from text, "< 2" from the unescaped CDATA, and the final space from the
            // preserved element.
            Assert.AreEqual("1 < 2 ", handler.Text.ToString());
        }
    }
}
