/*
 * Stand-in for the ILOG.J2CsMapping run-time of the Java-to-C# translator (not available from any
 * registry), written from its caller, valrinex's SaxParser: the SAX attribute list, locator and
 * parse exception it fills in.
 */
using System;
using System.Collections.Generic;

namespace ILOG.J2CsMapping.XML.Sax
{
    /// <summary>
    /// Attributes can be looked up three ways: by position, by qualified name, or by namespace URI
    /// plus local name.
    /// </summary>
    public interface IAttributes
    {
        int GetIndex(String qName);
        int GetLength();
        String GetLocalName(int index);
        String GetQName(int index);
        String GetType(int index);
        String GetType(String qName);
        String GetType(String uri, String localName);
        String GetURI(int index);
        String GetValue(int index);
        String GetValue(String qName);
        String GetValue(String uri, String localName);
    }

    /// <summary>The attributes of one element, in the order they were added.</summary>
    public class Attributes : IAttributes
    {
        private class Attribute
        {
            public string uri, localName, qName, type, value;
        }

        private readonly List<Attribute> list = new List<Attribute>();

        public void AddAttribute(string uri, string localName, string qName, string type, string value)
        {
            list.Add(new Attribute { uri = uri, localName = localName, qName = qName, type = type, value = value });
        }

        public int GetIndex(string qName)
        {
            return list.FindIndex(a => a.qName == qName);
        }

        private int IndexOf(string uri, string localName)
        {
            return list.FindIndex(a => a.uri == uri && a.localName == localName);
        }

        public int GetLength()
        {
            return list.Count;
        }

        private Attribute At(int index)
        {
            return index >= 0 && index < list.Count ? list[index] : null;
        }

        public string GetLocalName(int index) { Attribute a = At(index); return a == null ? null : a.localName; }
        public string GetQName(int index) { Attribute a = At(index); return a == null ? null : a.qName; }
        public string GetType(int index) { Attribute a = At(index); return a == null ? null : a.type; }
        public string GetType(string qName) { return GetType(GetIndex(qName)); }
        public string GetType(string uri, string localName) { return GetType(IndexOf(uri, localName)); }
        public string GetURI(int index) { Attribute a = At(index); return a == null ? null : a.uri; }
        public string GetValue(int index) { Attribute a = At(index); return a == null ? null : a.value; }
        public string GetValue(string qName) { return GetValue(GetIndex(qName)); }
        public string GetValue(string uri, string localName) { return GetValue(IndexOf(uri, localName)); }
    }

    public class Locator
    {
        public int LineNumber { get; set; }

        public int ColumnNumber { get; set; }
    }

    public class SAXParseException : Exception
    {
        private string message = "";

        public int LineNumber { get; set; }

        public string SystemID { get; set; }

        public override string Message
        {
            get { return message; }
        }

        public void setMessage(string message)
        {
            this.message = message;
        }
    }
}
