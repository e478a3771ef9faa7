/*
 * Checks access codes by hashing the input's ASCII bytes with SHA-256. The Base64 text of the hash
 * is compared against a stored value for full or demo privilege. Null input never matches.
 */
using System;
using System.Security.Cryptography;
using System.Text;

namespace Foundation
{
    public static class PrivilegeChecker
    {
        public static bool IsPrivileged(string input)
        {
            if (null == input)
            {
                return false;
            }

            return Hash(input) == "<PRIVILEGED_CODE_HASH>";
        }

        public static bool IsDemoPrivileged(string input)
        {
            if (null == input)
            {
                return false;
            }

            Hash(input);
            return Hash(input) == "<DEMO_PRIVILEGED_CODE_HASH>";
        }

        private static String Hash(string input)
        {
            var provider = new SHA256CryptoServiceProvider();
            // Encoding.ASCII turns every non-ASCII character into '?', so codes that differ only
            // in such characters hash the same.
            return Convert.ToBase64String(provider.ComputeHash(Encoding.ASCII.GetBytes(input)));
        }
    }
}
