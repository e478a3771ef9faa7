/*
 * Wraps AES with the key and vector given at construction. Encrypt turns text into UTF-8 bytes,
 * runs them through an encrypting CryptoStream and returns Base64; Decrypt reverses those steps.
 * The hex constructor converts both strings to bytes and then delegates to the byte-array
 * constructor.
 */
using System;
using System.Text;
using System.Security.Cryptography;
using System.IO;

namespace Foundation
{
    public class AESEncrypter
    {
        private byte[] key;
        private byte[] vector;
        private AesCryptoServiceProvider cryptoProvider;

        public AESEncrypter(byte[] key, byte[] vector)
        {
            this.key = key;
            this.vector = vector;
            this.cryptoProvider = new AesCryptoServiceProvider();  
        }
        
        public AESEncrypter(string hexKey, string hexVector)
            : this(StringToByteArray(hexKey), StringToByteArray(hexVector))
        { }

        public string Encrypt(string s)
        {
            byte[] bytes = Encoding.UTF8.GetBytes(s);
            using (MemoryStream ms = new MemoryStream())
            {
                using (CryptoStream cs = new CryptoStream(ms, this.cryptoProvider.CreateEncryptor(key, vector), CryptoStreamMode.Write))
                {
                    cs.Write(bytes, 0, bytes.Length);
                }
                // The inner using must close first, because disposing the CryptoStream writes the
                // final padded block; ToArray still works on the MemoryStream it closed.
                return Convert.ToBase64String(ms.ToArray());
            }
        }

        public string Decrypt(string s)
        {
            // Null or empty input comes back unchanged; malformed Base64 makes the next line throw
            // FormatException.
            if (string.IsNullOrEmpty(s)) return s;

            byte[] bytes = Convert.FromBase64String(s);
            using (MemoryStream ms = new MemoryStream())
            {
                using (CryptoStream cs = new CryptoStream(ms, this.cryptoProvider.CreateDecryptor(key, vector), CryptoStreamMode.Write))
                {
                    cs.Write(bytes, 0, bytes.Length);
                }
                return Encoding.UTF8.GetString(ms.ToArray());
            }
        }

        /// <summary>
        /// Each pair of hex digits becomes one byte, so "0aff" has length 4 and gives {0x0A, 0xFF};
        /// with an odd length the last Substring throws.
        /// </summary>
        private static byte[] StringToByteArray(string hex)
        {
            int length = hex.Length;
            byte[] bytes = new byte[length / 2];
            for (int i = 0; i < length; i += 2)
            {
                bytes[i / 2] = Convert.ToByte(hex.Substring(i, 2), 16);
            }
            return bytes;
        }
    }
}
