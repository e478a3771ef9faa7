/*
 * Opens the TCP socket that a FIX initiator session uses, either straight to the FIX server or
 * through an HTTP proxy tunnel. connectToSocket asks useProxy whether the proxy setting is "Y". If
 * it is, the proxy address comes from getProxyHostAndPort, the socket connects to the proxy, and
 * connectToFixHostViaProxy sends an HTTP CONNECT for the FIX server and checks the reply before
 * the socket is returned. Otherwise the socket connects directly. getFixHostAndPort chooses which
 * configured host a session dials, keeping a per-session counter in a dictionary the caller owns,
 * so repeated calls step through the numbered host settings.
 */
using System;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using QuickFix;

namespace QuickFixConversionEx
{
    public class SocketInitiatorUtils
    {
        /// <summary>
        /// Leaves the actual connect, and the no-delay option, to the supplied SocketConnector and
        /// only decides the target and logs it through the given Log.
        /// </summary>
        public static System.Net.Sockets.Socket connectToSocket(Dictionary props, HostAndPort fixServer, SocketConnector connector, bool noDelay, Log log)
        {
            System.Net.Sockets.Socket socket = null;
            if (useProxy(props))
            {
                HostAndPort proxyServer = getProxyHostAndPort(props);
                log.onEvent("Connecting to " + proxyServer.Host + " on port " + proxyServer.Port);
                socket = connector.connect(proxyServer.Host, proxyServer.Port, noDelay);

                // The socket is connected to the proxy at this point, and the CONNECT exchange
                // must finish before the socket is returned, so the first bytes the caller writes
                // go through the tunnel to the FIX server.
                connectToFixHostViaProxy(props, socket, fixServer);
            }
            else
            {
                log.onEvent("Connecting to " + fixServer.Host + " on port " + fixServer.Port);
                socket = connector.connect(fixServer.Host, fixServer.Port, noDelay);
            }
            return socket;
        }

        /// <summary>
        /// Creates an IPv4 TCP socket itself and connects it with Socket.Connect, so unlike the
        /// public overload no SocketConnector is used and no no-delay option is applied.
        /// </summary>
        internal static System.Net.Sockets.Socket connectToSocket(Dictionary props, HostAndPort fixServer , Log log)
        {
            System.Net.Sockets.Socket socket = new System.Net.Sockets.Socket( AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp );
            if (useProxy(props)) 
            {
              HostAndPort proxyServer = getProxyHostAndPort( props );
              log.onEvent( "Connecting to " + proxyServer.Host
                + " on port " + proxyServer.Port );
              socket.Connect( proxyServer.Host, proxyServer.Port );

              connectToFixHostViaProxy( props, socket, fixServer );
            }
            else
            {
              log.onEvent( "Connecting to " + fixServer.Host
                + " on port " + fixServer.Port );
              socket.Connect( fixServer.Host, fixServer.Port );
            }
            return socket;
        }

        /// <summary>
        /// Reads the host and port keys with the counter value appended. Example with numbered
        /// hosts 0 and 1 only: the first call uses host 0 and stores 1, and the second uses host 1
        /// and stores 2. The third finds no key 2, so any exception sends it to the unnumbered host
        /// and port and stores 1. From then on the calls alternate between host 1 and the
        /// unnumbered host. With no numbered keys at all, every call uses the unnumbered pair.
        /// </summary>
        public static HostAndPort getFixHostAndPort( SessionID s, Dictionary props, IDictionary<SessionID, int> sessionToHostNum )
        {
            string host;
            int port;
            int num = 0;

            if (sessionToHostNum.ContainsKey(s))
                num = sessionToHostNum[s];

            try
            {
                string hostKey = SessionSettings.SOCKET_CONNECT_HOST + Convert.ToString(num);
                host = props.getString(hostKey);
                string portKey = SessionSettings.SOCKET_CONNECT_PORT + Convert.ToString(num);
                port = (int)props.getLong(portKey);
            }
            catch (Exception) /// failover to just using a single session
            {
                num = 0;
                host = props.getString(SessionSettings.SOCKET_CONNECT_HOST);
                port = (int)props.getLong(SessionSettings.SOCKET_CONNECT_PORT);
            }
            // Stores the index after the one just used, so the next call for this session tries
            // the following numbered host.
            sessionToHostNum[s] = ++num;
            return new HostAndPort( host, port );
        }

        /// <summary>
        /// Returns an empty string when no certificate name setting exists.
        /// </summary>
        public static string getCertificateName(Dictionary props)
        {
            if (!props.has(SessionSettings.CERTIFICATE_NAME))
                return string.Empty;
            else
                return props.getString(SessionSettings.CERTIFICATE_NAME);

        }

        private static bool useProxy(Dictionary props)
        {
            try
            {
                // True only when the proxy setting is present and equals "Y"; any exception while
                // reading it counts as no proxy.
                return props.has(SessionSettings.USING_PROXY) && props.getString(SessionSettings.USING_PROXY, true) == "Y";
            }
            catch (Exception)
            {
                return false;
            }
        }

        private static HostAndPort getProxyHostAndPort(Dictionary props)
        {
            char portSeparator = ':';
            string proxyHost = props.getString(SessionSettings.PROXY_SERVER);

            int proxyPort;

            // A value such as "proxy:8080" is split at the colon into host "proxy" and port 8080.
            // Without a colon the port comes from the separate proxy port setting. Convert.ToInt32
            // throws for a port that is not a number.
            if (proxyHost.Contains(portSeparator))
            {
                string[] temp = proxyHost.Split(portSeparator);
                proxyHost = temp[0];
                proxyPort = Convert.ToInt32(temp[1]);
            }
            else
            {
                proxyPort = Convert.ToInt32(props.getString(SessionSettings.PROXY_PORT));
            }

            return new HostAndPort(proxyHost, proxyPort);
        }

        private static void connectToFixHostViaProxy(Dictionary props, System.Net.Sockets.Socket socket, HostAndPort fixServer)
        {
            // Checks the proxy setting again, so calling this without a proxy configured sends
            // nothing and leaves the socket untouched.
            if (useProxy(props))
            {
                string proxyUser = props.getString(SessionSettings.PROXY_USER);
                string proxyPassword = props.getString(SessionSettings.PROXY_PASSWORD);

                string userPasswordBase64Encoded = string.Empty;

                // Credentials are added only when a user name is configured; "user:password" is
                // UTF-8 encoded and then Base64 encoded for HTTP Basic proxy authorization.
                if (proxyUser.Length > 0)
                {
                    string userPassword = proxyUser + ":" + proxyPassword;
                    userPasswordBase64Encoded = Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(userPassword));
                }

                string request;
                if (userPasswordBase64Encoded.Length > 0)
                {
                    request = "CONNECT " + fixServer.Host + ":" + fixServer.Port + " HTTP/1.0" +
                       "\r\n" + "Proxy-Authorization: Basic " + userPasswordBase64Encoded + "\r\n" +
                       "Proxy-Connection: keep-alive" + "\r\n\r\n";
                }
                else
                {
                    request = "CONNECT " + fixServer.Host + ":" + fixServer.Port + " HTTP/1.0" +
                        "\r\n" + "Proxy-Connection: keep-alive" + "\r\n\r\n";
                }

                socket.Send(System.Text.Encoding.ASCII.GetBytes(request));

                Byte[] recvBuff = new Byte[socket.ReceiveBufferSize];

                // A single Receive reads at most one buffer of the reply. Only a reply containing
                // an HTTP/1.0 or HTTP/1.1 200 status lets the connection go on; any other reply is
                // thrown as an exception that carries the reply text.
                socket.Receive(recvBuff);

                string reply = System.Text.Encoding.ASCII.GetString(recvBuff);
                if (!reply.Contains("HTTP/1.0 200") && !reply.Contains("HTTP/1.1 200"))
                {
                    string err = "CONNECT failed for " + fixServer.Host + " on port " 
                        + fixServer.Port + " error:" + reply;
                    throw new System.Exception(err);
                }

                // Drains whatever else the proxy has already sent, pausing 1 ms between reads, so
                // those bytes are not read later by the FIX session as message data.
                while (socket.Available > 0)
                {
                    socket.Receive(recvBuff);
                    Thread.Sleep(1);
                    reply = System.Text.Encoding.ASCII.GetString(recvBuff);
                }
            }
        }
    }
}
