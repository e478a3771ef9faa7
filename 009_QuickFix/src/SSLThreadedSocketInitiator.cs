/*
 * Makes the threaded initiator connect over TLS. doConnect opens the socket, records the host, and
 * builds an SslStream through createSSLStream before handing it to an SSLThreadedSocketConnection,
 * whose own socketThread then reads until failure or stop. When the configured certificate name is
 * empty, createSSLStream authenticates without a client certificate. Otherwise it offers every
 * certificate in the current user's personal store whose subject matches that name. m_host and
 * m_log are set per doConnect call and read by createSSLStream, so doConnect must set them first
 * on the same instance.
 */
using System;
using System.Collections.Generic;
using System.Net.Sockets;
using System.Net.Security;
using System.Threading;
using System.Security.Authentication;
using System.Security.Cryptography.X509Certificates;

namespace QuickFix
{
    using QuickFixConversionEx;
    using QuickFixConversionEx.Socket;
    
    /// <summary>
    /// SSL enabled thread-based SocketInitiator
    /// </summary>
    public class SSLThreadedSocketInitiator : ThreadedSocketInitiator
    {

        #region Construction

        public SSLThreadedSocketInitiator(Application application, MessageStoreFactory factory, SessionSettings settings)
            :
            base(application, factory, settings)
        {
        }

        /// <summary>
        /// Constructor for initiator.  Requires a valid setting dictionary.
        /// </summary>
        /// <param name="application">Application object</param>
        /// <param name="factory">message store factory</param>
        /// <param name="settings">SessionSettings to define the session.  With no messagefactory, the default FIX MessageFactory will be used.</param>
        /// <exception cref="ConfigError">Required settings are missing or values are incorrect</exception>  
        public SSLThreadedSocketInitiator(Application application, MessageStoreFactory factory,
                                          SessionSettings settings, LogFactory logFactory)
            : base(application, factory, settings, logFactory)
        {
        }

        /// <summary>
        /// Constructor for initiator.  Requires a valid setting dictionary.
        /// </summary>
        /// <param name="application">Application object</param>
        /// <param name="factory">message store factory</param>
        /// <param name="settings">Settings objext</param>
        /// <param name="messageFactory"> </param>
        /// <exception cref="ConfigError">Required settings are missing or values are incorrect</exception>  
        public SSLThreadedSocketInitiator(Application application, MessageStoreFactory factory,
                                          SessionSettings settings, LogFactory logFactory, MessageFactory messageFactory)
            :
            base(application, factory, settings, logFactory, messageFactory)
        {
        }
        #endregion
        #region Initiator Methods

        public override void onInitialize(SessionSettings s)
        {
        }

        /// <summary>
        /// Perform the actual socket connect.  This will create a SocketConnection object and create a thread for the connection.
        /// </summary>
        /// <param name="s">SessionID of the session to connect.</param>
        /// <param name="d">Dictionary with the Connect, Login, and SSL attributes associated with the session ID.</param>
        /// <returns>True if the operation completes, False if the servername could not be resolved.  A completed function does not mean that it completed successfully.</returns>
        public override bool doConnect(SessionID s, Dictionary d)
        {
            Session quickFixSession = Session.lookupSession(s);
            if (!quickFixSession.isSessionTime())
                return false;
            // Kept in a field because createSSLStream logs through it; each doConnect overwrites
            // it with the current session's log.
            m_log = quickFixSession.getLog();

            HostAndPort HostAndPort = getHost(s, d);

            try
            {
                Socket socket = SocketInitiatorUtils.connectToSocket(d, HostAndPort, m_log);
                if (socket == null)
                    return false;
                if (socket.Connected)
                {
                    // Must be set before createSSLStream, which authenticates against this host
                    // name and includes it in its messages.
                    m_host = HostAndPort.Host;
                    setPending(s);

                    // The TLS handshake happens inside this call. If it throws, the catch below
                    // takes over: setPending has already run but no thread is started.
                    SSLThreadedSocketConnection connection = new SSLThreadedSocketConnection(s, socket, getApplication(), this, createSSLStream(socket, SocketInitiatorUtils.getCertificateName(d)));
                    
                    // The pair type matches what this class's socketThread unboxes; the base
                    // socketThread expects a different pair type.
                    KeyValuePair<SSLThreadedSocketInitiator, SSLThreadedSocketConnection> pair =
                        new KeyValuePair<SSLThreadedSocketInitiator, SSLThreadedSocketConnection>(this, connection);

                    QfMutex m = new QfMutex();
                    m.qflock();
                    Thread t = new Thread(socketThread);
                    t.Start(pair);
                    addThread(socket, t);
                    m.qfunlock();

                    return true;
                }
            }
            catch (Exception e)
            {
                // Also reached after a failed handshake, which createSSLStream has already logged
                // before closing the socket; this adds a second report with the host and port.
                string err = "Connecting failed for " +
                    HostAndPort.Host + " on port " +
                    HostAndPort.Port + " error:" + e.Message;
                m_log.onEvent(err);
                m_application.onEventLog(err);
                m_application.onConnectFailed(err);
                return false;
            }
            return false;
        }

        /// <summary>
        /// Same loop as ThreadedSocketInitiator.socketThread, but it unboxes the SSL pair, and
        /// reads pass through the SslStream via the overridden sockRead.
        /// </summary>
        public static void socketThread(Object data)
        {
            KeyValuePair<SSLThreadedSocketInitiator, SSLThreadedSocketConnection> pair =
                (KeyValuePair<SSLThreadedSocketInitiator, SSLThreadedSocketConnection>)data;
            SSLThreadedSocketInitiator initiator = pair.Key;

            SSLThreadedSocketConnection connection = pair.Value;
            SessionID sessionID = connection.getSession().getSessionID();
            Session qfSession = Session.lookupSession(sessionID);

            initiator.setConnected(sessionID);
            qfSession.next();

            Socket s = connection.getSocket();
            while (!initiator.isStopped())
            {
                if (!connection.read())
                    break;
            }
            if (!initiator.isStopped())
            {
                initiator.removeThread(s);
            }

            initiator.setDisconnected(sessionID);
        }

        #endregion
        #region Network Communcation Functions

        private SslStream createSSLStream(Socket sock, string certName)
        {
            // A NetworkStream built from only a socket does not own it, so closing the streams
            // leaves the socket open, and the failure paths close sock explicitly.
            NetworkStream socketStream = new NetworkStream(sock);

            // false keeps the inner stream open when the SslStream closes; no local certificate
            // selection callback is supplied.
            System.Net.Security.SslStream sslStream =
                new System.Net.Security.SslStream(
                    socketStream,
                    false,
                    new RemoteCertificateValidationCallback(ValidateServerCertificate),
                    null
                    );

            try
            {
                // The certificate revocation list is not checked during authentication.
                if (certName == string.Empty)
                {
                    // With no certificate name, AttemptTls12Connection gets the host, no
                    // certificates and true; the named case below passes the matches and false.
                    TlsUtils.AttemptTls12Connection(sslStream, m_host, null, true);
                }
                else
                {
                    //find cert
                    X509CertificateCollection certs = new X509CertificateCollection();
                    X509Store store = new X509Store(StoreName.My, StoreLocation.CurrentUser);
                    store.Open(OpenFlags.ReadOnly);
                    X509Certificate2Collection certList = store.Certificates;
                    foreach (X509Certificate2 cert in certList)
                    {
                        // Matches when the subject's distinguished name contains certName anywhere
                        // or its simple name equals it exactly, so a short name can match several
                        // certificates, and all of them are offered; for example, "Trade" matches
                        // both "CN=Trade Desk" and "CN=Trader".
                        if (cert.SubjectName.Name.Contains(certName) || cert.GetNameInfo(X509NameType.SimpleName, false) == certName)
                        {
                            certs.Add(cert);
                        }
                    }
                    store.Close();
                    // Print label if certificate is not found.
                    if (certs.Count == 0)
                    {
                        string message = "Certificate: " + certName + " not found in the personal certificates store";
                        m_log.onEvent(message);
                        m_application.onEventLog(message);
                    }
                    // Runs even when nothing matched, with an empty collection, after the missing
                    // certificate has been logged.
                    TlsUtils.AttemptTls12Connection(sslStream, m_host, certs, false);
                }
            }
            catch (AuthenticationException e)
            {
                // Certificate is not valid.
                if (certName == string.Empty)
                {
                    string message2 = "Authentication failed for " + m_host + " using no certificate. Error: " + e.Message;
                    m_log.onEvent(message2);
                    m_application.onEventLog(message2);
                }
                else
                {
                    string message2 = "Authentication failed for " + m_host + " using cert " + certName + " error:" + e.Message;
                    m_log.onEvent(message2);
                    m_application.onEventLog(message2);
                }
                // The stream and socket are closed and the exception is rethrown, so doConnect
                // reports the failure and starts no thread.
                sslStream.Close();
                sock.Close();
                throw;
            }
            catch (Exception e)
            {
                // Any other failure, including a connection error, gets the same logging, closing
                // and rethrow as an authentication failure.
                if (certName == string.Empty)
                {
                    string message2 = "Connection/Authentication failed for " + m_host + " using no certificate. Error:" + e.Message;
                    m_log.onEvent(message2);
                    m_application.onEventLog(message2);
                }
                else
                {
                    string message2 = "Connection/Authentication failed for " + m_host + " using cert " + certName + " error:" + e.Message;
                    m_log.onEvent(message2);
                    m_application.onEventLog(message2);
                }
                sslStream.Close();
                sock.Close();
                throw;
            }
            return sslStream;
        }

        #endregion
        #region Private Methods

        public static bool ValidateServerCertificate(
        object sender,
        X509Certificate certificate,
        X509Chain chain,
        SslPolicyErrors sslPolicyErrors)
        {
            // Any policy error, such as a name mismatch or an untrusted chain, makes the handshake
            // fail with AuthenticationException.
            return sslPolicyErrors == SslPolicyErrors.None;
        }


        /// <summary>
        /// Writes the stream's revocation-check setting and the subject and validity dates of the
        /// local and remote certificates to the console, or a line saying each one is null.
        /// </summary>
        private void DisplayCertificateInformation(System.Net.Security.SslStream stream)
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
            // Display the properties of the remote certificate.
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

        #endregion

        #region Private Members
        /// <summary>
        /// Host of the most recent doConnect; createSSLStream authenticates against it and names it
        /// in failure messages.
        /// </summary>
        private string m_host;
        private Log m_log;
        #endregion

    }
}
