/*
 * Reads two switches, two-factor and end-to-end encryption, from a small XML document; both
 * default to false. The reader constructor parses at once. Any failure resets both switches to
 * false and logs the exception instead of throwing.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Xml;
using System.Xml.Linq;

namespace Foundation
{
    public class E2ee2FAConfigurationLoader
    {
        TextReader reader;

        public E2ee2FAConfigurationLoader()
        {
            TwoFaEnabled = false;
            E2EeEnabled = false;
        }

        public E2ee2FAConfigurationLoader(TextReader reader)
        {
            TwoFaEnabled = false;
            E2EeEnabled = false;
            this.reader = reader;
            LoadXmlConfig();
        }

        public bool TwoFaEnabled { get; private set; }
        public bool E2EeEnabled { get; private set; }

        private void LoadXmlConfig()
        {
            XElement doc;

            try
            {
                // DTDs are prohibited and no resolver is set, so a document containing a DTD
                // throws and is handled by the catch below.
                var settings = new XmlReaderSettings { DtdProcessing = DtdProcessing.Prohibit, XmlResolver = null };
                using (XmlReader xmlReader = XmlReader.Create(reader, settings))
                {
                    doc = XElement.Load(xmlReader);
                }
                // Only direct children of the root are examined, and the root's own name is not
                // checked. A repeated element overwrites the earlier value, and names compare
                // without a namespace.
                IEnumerable<XElement> configXmlElements = doc.Elements();
                foreach (XElement element in configXmlElements)
                {
                    if (element.Name == "twoFaEnabled")
                    {
                        TwoFaEnabled = Boolean.Parse(element.Value);
                    }
                    else if (element.Name == "e2eeEnabled")
                    {
                        E2EeEnabled = Boolean.Parse(element.Value);
                    }
                }
            }
            catch (Exception exception)
            {
                logger.AddEncryptedLine(logger.MessageType.Application, "Exception when loading loading E2EE 2FA Configuration, disabling E2EE and 2FA" + exception.ToString());

                TwoFaEnabled = false;
                E2EeEnabled = false;
            } 
        }

    }
}
