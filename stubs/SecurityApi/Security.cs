// Stand-in for the outside security API that 007_Utilities/src/E2EE/*APIWrapper.vb imports (the
// namespace and names are the ones those callers use). It encrypts a password for the E2EE log-on
// with the public key and salt that the E2EE servlet returns: the key is the RSA public key in its
// XML form, the result is Base64 of RSA (PKCS#1 v1.5) over the UTF-8 text salt + password, and for a
// change salt + old password + new password.
using System;
using System.Security.Cryptography;
using System.Text;

namespace CurrenexAPI
{
    public static class Security
    {
        private static readonly object Lock = new object();
        private static string _publicKey;

        /// <summary>Keeps the key that the next EncryptPassword or EncryptPasswordChange uses.</summary>
        public static void SeKeyValue(string publicKey)
        {
            lock (Lock) _publicKey = publicKey;
        }

        public static string EncryptPassword(string password, string salt)
        {
            return Encrypt(salt + password);
        }

        public static string EncryptPasswordChange(string oldPassword, string newPassword, string salt)
        {
            return Encrypt(salt + oldPassword + newPassword);
        }

        private static string Encrypt(string text)
        {
            string key;
            lock (Lock) key = _publicKey;
            if (string.IsNullOrEmpty(key)) throw new InvalidOperationException("SeKeyValue must be called first");
            using (var rsa = new RSACryptoServiceProvider())
            {
                rsa.FromXmlString(key);
                return Convert.ToBase64String(rsa.Encrypt(Encoding.UTF8.GetBytes(text), false));
            }
        }
    }
}
