/*
 * Performs the client side of a TLS handshake on an SslStream, asking for TLS 1.2 first and
 * retrying with SslProtocols.Tls when the first call throws ArgumentException.
 */
using System;
using System.Security.Authentication;
using System.Net.Security;
using System.Security.Cryptography.X509Certificates;

namespace QuickFixConversionEx.Socket
{
    class TlsUtils
    {
        public const SslProtocols Tls11 = SslProtocols.Tls11;
        public const SslProtocols Tls12 = SslProtocols.Tls12;

        /// <summary>
        /// Attempts to establish SSL connection using Tls12 protocol and falls back Tls if ArgumentException is thrown.
        /// This is becuase some .NET versions automatically handle Tls12 protocol setting better than others.
        /// </summary>
        /// <param name="sslStream">The underlying SSL stream</param>
        /// <param name="host">The host we are connecting to</param>
        /// <param name="certs">Client certificates</param>
        /// <param name="checkCertRevocation">Indicates whether the certificate revocation list is checked during authentication</param>
        public static void AttemptTls12Connection(SslStream sslStream, string host, X509CertificateCollection certs, bool checkCertRevocation)
        {
            try
            {
                sslStream.AuthenticateAsClient(host, certs, Tls12, checkCertRevocation);
            }
            catch (ArgumentException)
            {
                // The retry runs only for ArgumentException; authentication or I/O failures from
                // the first attempt propagate to the caller unchanged.
                sslStream.AuthenticateAsClient(host, certs, SslProtocols.Tls, checkCertRevocation);
            }
        }
    }
}
