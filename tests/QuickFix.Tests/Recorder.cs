/*
 * Test helpers: an Application that records what a session tells it, a store factory that keeps
 * the stores it makes, and the settings of one initiator or acceptor session on 127.0.0.1.
 */
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using NUnit.Framework;

namespace QuickFix.Tests
{
    /// <summary>
    /// Session threads call these methods while the test thread reads the lists, so each write
    /// locks on the recorder itself.
    /// </summary>
    class Recorder : Application
    {
        public readonly List<Message> App = new List<Message>();
        public readonly List<string> AdminSent = new List<string>();
        public readonly List<string> ConnectFailed = new List<string>();
        public readonly List<SessionID> Logouts = new List<SessionID>();
        public int Logons;

        public void onCreate(SessionID sid) { }
        public void onLogon(SessionID sid) { lock (this) Logons++; }
        public void onLogout(SessionID sid) { lock (this) Logouts.Add(sid); }
        /// <summary>
        /// Only the MsgType of each outgoing admin message is kept, so tests can check which admin
        /// messages were sent and in what order.
        /// </summary>
        public void toAdmin(Message msg, SessionID sid) { lock (this) AdminSent.Add(msg.getHeader().getField(Tags.MsgType)); }
        public void toApp(Message msg, SessionID sid) { }
        public void fromAdmin(Message msg, SessionID sid) { }
        public void fromApp(Message msg, SessionID sid) { lock (this) App.Add(msg); }
        public void onEventLog(string msg) { }
        public void onConnectFailed(string msg) { lock (this) ConnectFailed.Add(msg); }

        /// <summary>
        /// Waits up to 15 s for the condition, checking every 50 ms.
        /// </summary>
        public static void WaitFor(System.Func<bool> condition, string what)
        {
            // 300 checks at 50 ms make up the 15 s. The condition is checked once more after the
            // loop, so a condition that turns true on the last sleep still passes.
            for (int i = 0; i < 300 && !condition(); i++)
                Thread.Sleep(50);
            Assert.IsTrue(condition(), "timed out waiting for " + what);
        }
    }

    class KeepingStoreFactory : MessageStoreFactory
    {
        /// <summary>
        /// Holds only the store made last, so each factory should serve one session; destroy keeps
        /// it, so tests can still read it after the session ends.
        /// </summary>
        public MemoryStore Store;

        public MessageStore create(SessionID sid) { return Store = new MemoryStore(); }
        public void destroy(MessageStore msgStore) { }
    }

    static class Setup
    {
        /// <summary>
        /// The two IDs mirror each other: the client's sender is the server's target, so an
        /// initiator and an acceptor built from these match.
        /// </summary>
        public static readonly SessionID ClientID = new SessionID("FIX.4.4", "CLIENT", "SERVER", "");
        public static readonly SessionID ServerID = new SessionID("FIX.4.4", "SERVER", "CLIENT", "");

        public static string DataDictionaryPath
        {
            get { return Path.Combine(TestContext.CurrentContext.TestDirectory, "FixResourceFiles", "FIX44.xml"); }
        }

        public static int FreePort()
        {
            // Port 0 lets the system pick an unused loopback port. The listener is stopped before
            // the port is returned, so a session can bind to it.
            TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            return port;
        }

        /// <summary>
        /// The same dictionary serves as the session's settings and as the defaults, as the
        /// client's own Connect builds them.
        /// </summary>
        public static SessionSettings Settings(bool initiator, int port)
        {
            Dictionary d = new Dictionary();
            d.setString("ConnectionType", initiator ? "initiator" : "acceptor");
            d.setString(initiator ? "SocketConnectPort" : "SocketAcceptPort", port.ToString());
            d.setString("SocketConnectHost", "127.0.0.1");
            // A failed initiator tries again after 2 seconds, which fits well inside WaitFor's 15
            // s.
            d.setString("ReconnectInterval", "2");
            d.setString("HeartBtInt", "30");
            d.setString("StartTime", "00:00:00");
            d.setString("EndTime", "00:00:00");
            // With these three reset flags, each logon, logout and disconnect puts the sequence
            // numbers back at 1, so earlier runs or tests do not carry over into the next one.
            d.setString("ResetSeqNumFlag", "Y");
            d.setString("ResetOnLogout", "Y");
            d.setString("ResetOnDisconnect", "Y");
            d.setString("DataDictionary", DataDictionaryPath);
            SessionSettings settings = new SessionSettings();
            settings.set(initiator ? ClientID : ServerID, d);
            // The same dictionary is also set as the defaults, so settings looked up without a
            // session ID still find these values.
            settings.set(d);
            return settings;
        }
    }
}
