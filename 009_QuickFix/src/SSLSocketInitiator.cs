/*
 * SocketInitiator that wraps each outgoing connection in TLS. doConnect connects the socket, runs
 * the handshake in createSSLStream before the session is set pending, and files an
 * SSLSocketConnection so reads and writes use the encrypted stream. Client certificates are picked
 * by name from the current user's personal store. ValidateServerCertificate accepts server
 * certificates whose only chain problems are unknown or offline revocation status. A handshake
 * failure is logged, closes the stream, drops the socket from the monitor and makes doConnect
 * return false.
 */
using System;
using System.Linq;
using System.Net.Security;
using System.Net.Sockets;
using System.Security.Authentication;
using System.Security.Cryptography.X509Certificates;
using QuickFix;
using QuickFixConversionEx;
using QuickFixConversionEx.Socket;

namespace QuickFix
{
    public class SSLSocketInitiator : SocketInitiator
    {
        public const SslProtocols Tls12 = SslProtocols.Tls12;

        /// <summary>
        /// Host of the connection being set up; used as the TLS target host and in messages, and
        /// overwritten by each doConnect.
        /// </summary>
        private string m_host;
        /// <summary>
        /// Log of the session being connected; set in doConnect and used by createSSLStream.
        /// </summary>
        private Log m_log;

        public SSLSocketInitiator(Application application, MessageStoreFactory factory, SessionSettings settings)
            : base(application, factory, settings) { }

        public SSLSocketInitiator(Application application, MessageStoreFactory factory, SessionSettings settings
                         , LogFactory logFactory)
            : base(application, factory, settings, logFactory) { }
        public SSLSocketInitiator(Application application, MessageStoreFactory factory, SessionSettings settings
                         , LogFactory logFactory, MessageFactory messageFactory)
            : base(application, factory, settings, logFactory, messageFactory) { }

        /// <summary>
        /// Hides the base method but only forwards to it.
        /// </summary>
        new public void onDisconnect(SocketConnector sc, Socket s)
        {
            base.onDisconnect(sc, s);
        }

        /// <summary>
        /// Needs connectToSocket to return a socket that is already connected; otherwise it returns
        /// false without setting the session pending.
        /// </summary>
        override public bool doConnect(SessionID s, Dictionary d)
        {
            Session session = Session.lookupSession(s);

            if (!session.isSessionTime())
                return false; 

            m_log = session.getLog();

            HostAndPort address = getHost(s, d);
            try
            {
                Socket socket = SocketInitiatorUtils.connectToSocket(d, address, m_connector, m_noDelay, m_log);

                if (socket == null || !socket.Connected)
                    return false;
            
                m_host = address.Host;
                // The handshake runs here, so a failure throws to the catch below before
                // setPending runs.
                SslStream sslStream = createSSLStream(socket, 
                                        SocketInitiatorUtils.getCertificateName(d));
                setPending(s);

                SocketConnection connection =
                    new SSLSocketConnection(this, s, socket, m_connector.getMonitor(), sslStream);

                if (!m_pendingConnections.ContainsKey(socket)  )
                    m_pendingConnections.Add(socket, connection);
                else
                    m_pendingConnections[socket] = connection;    
                    
                return true;


            }
            catch (Exception e)
            {
                string error = "Connecting failed for " + address.Host + " on port "
                                + address.Port + " error:" + e.Message;

                m_log.onEvent(error);
                m_application.onEventLog(error);

                return false;

            }
        }

        override public void onInitialize(SessionSettings s)
        {
        }

        /// <summary>
        /// Builds the TLS stream over sock and runs the handshake through
        /// TlsUtils.AttemptTls12Connection. An empty certName sends no client certificate;
        /// otherwise the matching certificates are collected. On failure it logs, closes the
        /// stream, drops sock from the monitor and rethrows.
        /// </summary>
        private SslStream createSSLStream(Socket sock, string certName)
        {
            // The SslStream built next gets false for leaveInnerStreamOpen, so closing it also
            // closes this NetworkStream, and ValidateServerCertificate decides on the server's
            // certificate.
            NetworkStream ns = new NetworkStream(sock);

            // Create SSL stream passing in our validation callback
            SslStream stream = new SslStream(ns, false, 
                new RemoteCertificateValidationCallback(ValidateServerCertificate), null);

            try
            {
                if (certName == string.Empty)
                {
                    // default to no certificate for backwards compatibility
                    TlsUtils.AttemptTls12Connection(stream, m_host, null, true);
                }
                else
                {
                    // Attempt to find the certificate by subject name
                    X509Store store = new X509Store( StoreName.My, StoreLocation.CurrentUser );
                    store.Open(OpenFlags.ReadOnly);
                    X509Certificate2Collection certs = store.Certificates;
                    store.Close();

                    // Filter the certificates to only those selected in the config
                    var filteredCerts = new X509CertificateCollection();

                    foreach (var x509Certificate2 in certs)
                    {
                        // A certificate matches if certName appears anywhere in its subject name
                        // or equals its simple name exactly, and several can match. Example:
                        // certName "Desk" matches the subject "CN=Desk01" by substring.
                        if (x509Certificate2.SubjectName.Name.Contains(certName)
                            || x509Certificate2.GetNameInfo(X509NameType.SimpleName, false) == certName)
                        {
                            filteredCerts.Add(x509Certificate2);
                        }
                    }

                    // No match is only logged; the handshake still runs with an empty collection.
                    if (filteredCerts.Count == 0)
                    {
                        string namecert = "Certificate: " + certName + " not found in the personal certificates store";
                        m_log.onEvent(namecert);
                        m_application.onEventLog(namecert);
                    }

                    TlsUtils.AttemptTls12Connection(stream, m_host, filteredCerts, false);
                }
            }
            catch (AuthenticationException e)
            {
                // No certificate falls back to no client certificate verification on the serever. (For backwards compatibility).
                if (certName == string.Empty)
                {
                    string error = "Authentication failed for " + m_host + " using no certificate. Error: " + e.Message;
                    m_log.onEvent(error);
                    m_application.onEventLog(error);
                }
                else
                {
                    string error = "Authentication failed for " + m_host + " using cert " + certName
                                    + " error:" + e.Message;

                    m_log.onEvent(error);
                    m_application.onEventLog(error);
                }
                stream.Close();
                // drop also queues the socket, so the next block() reports it through onError. The
                // rethrow lets doConnect log the failure and return false.
                m_connector.getMonitor().drop(sock);
                throw;
            }
            catch (Exception e)
            {
                if (certName == string.Empty)
                {
                    string error = "Connection/Authentication failed for " + m_host
                                 + " using no certificate. Error:" + e.Message;
                    m_log.onEvent(error);
                    m_application.onEventLog(error);
                }
                else
                {
                    string error = "Connection/Authentication failed for " + m_host + " using cert " + certName
                                    + " error:" + e.Message;

                    m_log.onEvent(error);
                    m_application.onEventLog(error);
                }
                stream.Close();
                m_connector.getMonitor().drop(sock);
                throw;
            }
            return stream;
        }

        /// <summary>
        /// Accepts a certificate with no policy errors. When the only error is a chain error, every
        /// chain status must be NoError, RevocationStatusUnknown or OfflineRevocation, so an
        /// offline revocation list passes and an untrusted root fails. Any other error fails,
        /// including a name mismatch together with chain errors, because the flags then no longer
        /// equal RemoteCertificateChainErrors alone.
        /// </summary>
        public static bool ValidateServerCertificate(object sender, X509Certificate certificate, X509Chain chain
                                                   , SslPolicyErrors sslPolicyErrors)
        {
            if (sslPolicyErrors == SslPolicyErrors.None)
                return true;

            // Ignore SSL errors like for example revocation lists being offline
            if (sslPolicyErrors == SslPolicyErrors.RemoteCertificateChainErrors && chain != null)
            {
                foreach (X509ChainStatus status in chain.ChainStatus)
                {
                    if (status.Status != X509ChainStatusFlags.NoError
                        && status.Status != X509ChainStatusFlags.RevocationStatusUnknown
                        && status.Status != X509ChainStatusFlags.OfflineRevocation)
                        return false;
                }
                return true;
            }
            return false;
        }

        /// <summary>
        /// Writes to the console the revocation-check setting and the subject and validity dates of
        /// the local and remote certificates, or notes that a certificate is missing.
        /// </summary>
        void DisplayCertificateInformation(SslStream stream)
        {
            Console.WriteLine("Certificate revocation list checked: {0}", stream.CheckCertRevocationStatus);
            X509Certificate localCertificate = stream.LocalCertificate;
            if (stream.LocalCertificate != null)
            {
                Console.WriteLine("Local cert was issued to {0} and is valid from {1} until {2}.",
                    localCertificate.Subject,
                    localCertificate.GetEffectiveDateString(),
                    localCertificate.GetExpirationDateString());
            }
            else
            {
                Console.WriteLine("Local certificate is null.");
            }
            // Display the properties of the client's certificate.
            X509Certificate remoteCertificate = stream.RemoteCertificate;
            if (stream.RemoteCertificate != null)
            {
                Console.WriteLine("Remote cert was issued to {0} and is valid from {1} until {2}.",
                    remoteCertificate.Subject,
                    remoteCertificate.GetEffectiveDateString(),
                    remoteCertificate.GetExpirationDateString());
            }
            else
            {
                Console.WriteLine("Remote certificate is null.");
            }
        }
    }
}
