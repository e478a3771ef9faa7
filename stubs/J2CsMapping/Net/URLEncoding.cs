/*
 * Stand-in for the ILOG.J2CsMapping run-time of the Java-to-C# translator (not available from any
 * registry), written from its callers: java.net.URLEncoder (spaces become '+').
 */
using System;

namespace ILOG.J2CsMapping.Net
{
    public static class URLEncoding
    {
        /// <summary>The encoding name is ignored: text is encoded as UTF-8.</summary>
        public static string UrlEncode(string s, string encoding)
        {
            return System.Net.WebUtility.UrlEncode(s);
        }
    }
}
