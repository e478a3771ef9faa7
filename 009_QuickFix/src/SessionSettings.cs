/*
 * Settings of every session, each a Dictionary that also sees the defaults for the keys it does
 * not set itself. The key names are the ones an application writes into those dictionaries.
 */
using System.Collections.Generic;

namespace QuickFix
{
    public class SessionSettings
    {
        public const string CONNECTION_TYPE = "ConnectionType";
        public const string RECONNECT_INTERVAL = "ReconnectInterval";
        public const string HEARTBTINT = "HeartBtInt";
        public const string START_TIME = "StartTime";
        public const string END_TIME = "EndTime";
        public const string DATA_DICTIONARY = "DataDictionary";
        public const string RESET_SEQUENCE_NUMBER_FLAG = "ResetSeqNumFlag";
        public const string RESET_ON_LOGOUT = "ResetOnLogout";
        public const string RESET_ON_DISCONNECT = "ResetOnDisconnect";
        public const string SOCKET_ACCEPT_PORT = "SocketAcceptPort";
        public const string SOCKET_REUSE_ADDRESS = "SocketReuseAddress";
        public const string SOCKET_CONNECT_HOST = "SocketConnectHost";
        public const string SOCKET_CONNECT_PORT = "SocketConnectPort";
        public const string SOCKET_NODELAY = "SocketNodelay";
        public const string FILE_LOG_PATH = "FileLogPath";
        public const string FILE_STORE_PATH = "FileStorePath";
        public const string SCREEN_LOG_SHOW_INCOMING = "ScreenLogShowIncoming";
        public const string SCREEN_LOG_SHOW_OUTGOING = "ScreenLogShowOutgoing";
        public const string SCREEN_LOG_SHOW_EVENTS = "ScreenLogShowEvents";
        public const string USING_PROXY = "UsingProxy";
        public const string PROXY_SERVER = "ProxyServer";
        public const string PROXY_PORT = "ProxyPort";
        public const string PROXY_USER = "ProxyUser";
        public const string PROXY_PASSWORD = "ProxyPassword";
        public const string CERTIFICATE_NAME = "CertificateName";

        private Dictionary m_defaults = new Dictionary("DEFAULT");
        private Dictionary<SessionID, Dictionary> m_settings = new Dictionary<SessionID, Dictionary>();

        public Dictionary get()
        {
            return m_defaults;
        }

        public Dictionary get(SessionID sessionID)
        {
            Dictionary result;
            if (!m_settings.TryGetValue(sessionID, out result))
                throw new ConfigError("Session not found");
            return result;
        }

        public bool has(SessionID sessionID)
        {
            return m_settings.ContainsKey(sessionID);
        }

        public List<SessionID> getSessions()
        {
            return new List<SessionID>(m_settings.Keys);
        }

        /// <summary>
        /// Adds a session; its copy of the settings also takes the defaults it does not set.
        /// </summary>
        public void set(SessionID sessionID, Dictionary settings)
        {
            if (has(sessionID))
                throw new ConfigError("Duplicate Session " + sessionID.toString());
            Dictionary copy = new Dictionary(settings);
            copy.merge(m_defaults);
            m_settings[sessionID] = copy;
        }

        /// <summary>
        /// Replaces the defaults, and every session takes the keys it does not set itself.
        /// </summary>
        public void set(Dictionary defaults)
        {
            m_defaults = new Dictionary(defaults);
            foreach (Dictionary session in m_settings.Values)
                session.merge(m_defaults);
        }
    }
}
