/*
 * Reads a file and decrypts its Base64 AES content with one encrypter shared by all instances,
 * keyed from logger.AesKey and logger.AesVector. The resulting XML goes to
 * XmlStackDefinitionLoader, and the file is read again on every call.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace Foundation
{
    public class EncryptedStackDefinitionLoader : StackDefinitionLoader
    {
        private static AESEncrypter encrypter = new AESEncrypter(logger.AesKey, logger.AesVector);
        private readonly string filePath;
        
        public EncryptedStackDefinitionLoader(string filePath)
        {
            this.filePath = filePath;
        }

        public IEnumerable<StackConfiguration.StackDefinition> GetStackDefinitions()
        {
            try
            {
            string decryptedString = encrypter.Decrypt(File.ReadAllText(filePath));
            var loader = new XmlStackDefinitionLoader(new StringReader(decryptedString));
            return loader.GetStackDefinitions();
            }
            catch (Exception exception)
            {
                logger.AddEncryptedLine(logger.MessageType.Application, "Exception when loading loading stack definitions " + exception.ToString());

                // Any failure is logged and null is returned, so callers must check for null.
                return null;
            }
        }
    }
}
