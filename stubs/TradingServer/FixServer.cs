// Stand-in for the trading venue's servers, written from the client's calls: the FIX side, on
// 009_QuickFix's ThreadedSocketAcceptor. One FIX 4.4 session for each account of the data file
// (this server's comp ID against the user name); it answers the messages that the client's
// QuickFixEngine sends with the venue's own messages and tags that the engine parses, each computed
// from the shared Trading state. Outgoing messages go through one queue and thread, so no session
// lock is taken while the state is locked.
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Threading;
using QuickFix;

namespace TradingServer
{
    public class FixServer : Application, ITradingEvents
    {
        private const string BeginString = "FIX.4.4";
        private const string HubAgreement = "HUB_AGREEMENT";
        private static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        /// <summary>What one logged-on connection asked for.</summary>
        private class Connection
        {
            public string User;
            public string Ticket;
            public bool Rejected;
            public string Routed;
            public Dictionary<string, string> Prices = new Dictionary<string, string>();
            public Dictionary<string, int> Depths = new Dictionary<string, int>();
            public bool Positions;
            public bool TradeCapture;
            public bool Collateral;
        }

        private readonly Trading _trading;
        private readonly string _webUrl;
        private readonly string _host;
        private readonly int _port;
        private readonly string _compId;
        private readonly string _dir;
        private readonly Dictionary<SessionID, Connection> _connections = new Dictionary<SessionID, Connection>();
        private readonly BlockingCollection<KeyValuePair<Message, SessionID>> _outbox = new BlockingCollection<KeyValuePair<Message, SessionID>>();
        private Acceptor _acceptor;
        private int _ids;

        public FixServer(Trading trading, string webUrl, string host, int port, string compId, string dir)
        {
            _trading = trading;
            _webUrl = webUrl;
            _host = host;
            _port = port;
            _compId = compId;
            _dir = dir;
            trading.Events = this;
        }

        public void Start()
        {
            var defaults = new QuickFix.Dictionary();
            defaults.setString(SessionSettings.CONNECTION_TYPE, "acceptor");
            defaults.setString(SessionSettings.SOCKET_ACCEPT_PORT, _port.ToString(Inv));
            defaults.setString(SessionSettings.START_TIME, "00:00:00");
            defaults.setString(SessionSettings.END_TIME, "00:00:00");
            defaults.setString(SessionSettings.HEARTBTINT, "60");
            defaults.setString(SessionSettings.RESET_ON_LOGOUT, "Y");
            defaults.setString(SessionSettings.RESET_ON_DISCONNECT, "Y");
            string dictionary = Path.Combine(_dir, "FixResourceFiles", "FIX44.xml");
            if (File.Exists(dictionary)) defaults.setString(SessionSettings.DATA_DICTIONARY, dictionary);
            var settings = new SessionSettings();
            settings.set(defaults);
            foreach (Account a in _trading.Data.Accounts)
                settings.set(new SessionID(BeginString, _compId, a.User, ""), new QuickFix.Dictionary(defaults));
            _acceptor = new LoopbackAcceptor(this, new MemoryStoreFactory(), settings, new ScreenLogFactory(false, false, true), new DefaultMessageFactory(), _host);
            new Thread(Send) { IsBackground = true }.Start();
            _acceptor.start();
        }

        public void Stop()
        {
            _acceptor.stop();
            _outbox.CompleteAdding();
        }

        private void Send()
        {
            foreach (KeyValuePair<Message, SessionID> m in _outbox.GetConsumingEnumerable())
            {
                try { Session.sendToTarget(m.Key, m.Value); }
                catch (Exception e) { Console.WriteLine("FIX send: " + e.Message); }
            }
        }

        private void Post(Message message, SessionID sid)
        {
            if (sid == null) return;
            try { _outbox.Add(new KeyValuePair<Message, SessionID>(message, sid)); }
            catch (InvalidOperationException) { }
        }

        #region Application
        public void onCreate(SessionID sid) { }

        public void onLogon(SessionID sid)
        {
            Connection c = ConnectionOf(sid);
            if (c.Rejected)
            {
                Session.lookupSession(sid).disconnect();
                return;
            }
            Console.WriteLine("FIX: " + c.User + " logged on");
        }

        public void onLogout(SessionID sid)
        {
            lock (_connections) _connections.Remove(sid);
        }

        /// <summary>
        /// The answer to a logon carries the session ticket in tag 925 and the previous logon time
        /// in Text; a refused logon is turned into a Logout that tells why.
        /// </summary>
        public void toAdmin(Message message, SessionID sid)
        {
            if (message.getHeader().getField(35) != "A") return;
            Connection c = ConnectionOf(sid);
            if (c.Rejected)
            {
                message.getHeader().setField(35, "5");
                message.removeField(98);
                message.removeField(108);
                message.removeField(141);
                message.setField(58, "authentication failure");
                return;
            }
            Account a = _trading.Data.FindAccount(c.User);
            DateTime last = a.LastLogon ?? DateTime.UtcNow;
            a.LastLogon = DateTime.UtcNow;
            message.setField(925, c.Ticket);
            message.setField(58, last.ToString("yyyyMMdd-HH:mm:ss", Inv));
        }

        /// <summary>A Logon's password (tag 554) is checked against the data file.</summary>
        public void fromAdmin(Message message, SessionID sid)
        {
            if (message.getHeader().getField(35) != "A") return;
            Connection c = ConnectionOf(sid);
            string password = message.isSetField(554) ? message.getField(554) : null;
            c.Ticket = _trading.LogOn(c.User, password);
            c.Rejected = c.Ticket == null;
        }

        public void toApp(Message message, SessionID sid) { }

        public void onEventLog(string msg) { Console.WriteLine("FIX event: " + msg); }

        public void onConnectFailed(string msg) { }

        public void fromApp(Message m, SessionID sid)
        {
            Connection c = ConnectionOf(sid);
            string type = m.getHeader().getField(35);
            try
            {
                if (m.isSetField(553) && type != "BE") c.Routed = Allowed(c, m.getField(553)) ? m.getField(553) : null;
                Book book = _trading.BookOf(c.Routed ?? c.User);
                switch (type)
                {
                    case "U13": UserProperties(m, c, sid, book); break;
                    case "U15": UpdateProperty(m, sid, book); break;
                    case "g": TradingSession(m, sid, book); break;
                    case "x": SecurityList(m, sid); break;
                    case "V": MarketData(c, m, sid, book); break;
                    case "D": NewOrder(m, book); break;
                    case "G": Replace(m, sid, book); break;
                    case "F": Cancel(m, sid, book); break;
                    case "q": MassCancel(m, sid, book); break;
                    case "H": OrderStatus(m, sid, book); break;
                    case "AF": MassStatus(m, sid, book); break;
                    case "AN": Positions(c, m, sid, book); break;
                    case "AX": CollateralResponse(m, sid, book); break;
                    case "BB": c.Collateral = true; CollateralReport(m.isSetField(909) ? m.getField(909) : "0", sid, book, null); break;
                    case "BE": UserRequest(c, m, sid); break;
                    case "U6": RoutedUsers(c, sid); break;
                    case "AD": TradeCapture(c, m, sid, book); break;
                    case "AR":
                    case "U11":
                    case "n":
                        break;
                    default: Post(BusinessReject(m, 3, "Unsupported message type " + type), sid); break;
                }
            }
            catch (Exception e)
            {
                Console.WriteLine("FIX " + type + ": " + e);
                Post(BusinessReject(m, 0, e.Message), sid);
            }
        }
        #endregion

        private Connection ConnectionOf(SessionID sid)
        {
            lock (_connections)
            {
                Connection c;
                if (!_connections.TryGetValue(sid, out c))
                {
                    c = new Connection { User = _trading.Data.FindAccount(sid.getTargetCompID().getValue()).User };
                    _connections[sid] = c;
                }
                return c;
            }
        }

        private SessionID SessionOf(string user)
        {
            lock (_connections)
                return _connections.Where(p => !p.Value.Rejected && (p.Value.Routed ?? p.Value.User) == user).Select(p => p.Key).FirstOrDefault();
        }

        private List<KeyValuePair<SessionID, Connection>> Connections()
        {
            lock (_connections) return _connections.Where(p => !p.Value.Rejected).ToList();
        }

        private bool Allowed(Connection c, string user)
        {
            Account a = _trading.Data.FindAccount(c.User);
            return string.Equals(user, c.User, StringComparison.OrdinalIgnoreCase) || a.Routes.Contains(user, StringComparer.OrdinalIgnoreCase);
        }

        private static Message New(string type)
        {
            var m = new Message();
            m.getHeader().setField(35, type);
            return m;
        }

        private static Group NewGroup(int count, params int[] order)
        {
            return new Group(count, order[0], order);
        }

        private string NextId() { return Interlocked.Increment(ref _ids).ToString(Inv); }

        private static string Stamp(DateTime t) { return t.ToString("yyyyMMdd-HH:mm:ss.fff", Inv); }

        private static string Num(decimal d) { return d.ToString(Inv); }

        private static decimal? Dec(Message m, int tag)
        {
            return m.isSetField(tag) && m.getField(tag) != "" ? decimal.Parse(m.getField(tag), NumberStyles.Float, Inv) : (decimal?)null;
        }

        private static string Str(Message m, int tag) { return m.isSetField(tag) ? m.getField(tag) : null; }

        /// <summary>The first party's ID (tag 453 group), or null.</summary>
        private static string Party(Message m)
        {
            if (!m.isSetField(453) || m.getInt(453) == 0) return null;
            var g = new Group(453, 448);
            m.getGroup(1, 453, g);
            return g.isSetField(448) ? g.getField(448) : null;
        }

        private static Message BusinessReject(Message m, int reason, string text)
        {
            Message r = New("j");
            r.setField(45, m.getHeader().isSetField(34) ? m.getHeader().getField(34) : "0");
            r.setField(372, m.getHeader().getField(35));
            r.setField(380, reason.ToString(Inv));
            r.setField(58, text);
            return r;
        }

        #region Logon, properties and session status
        /// <summary>The data file's properties with the web side's address, then the user's own, in one report.</summary>
        private void UserProperties(Message m, Connection c, SessionID sid, Book book)
        {
            var properties = new Dictionary<string, string>();
            foreach (KeyValuePair<string, string> p in _trading.Data.Properties)
                properties[p.Key] = p.Value.Replace("{http}", _webUrl).Replace("{company}", _trading.Data.CompanyId);
            lock (_trading.Lock)
                foreach (KeyValuePair<string, string> p in book.Account.Properties) properties[p.Key] = p.Value;
            Message r = New("U14");
            r.setField(262, Str(m, 262) ?? "");
            foreach (KeyValuePair<string, string> p in properties)
            {
                Group g = NewGroup(8014, 8015, 8016);
                g.setField(8015, p.Key);
                g.setField(8016, p.Value);
                r.addGroup(g);
            }
            r.setField(912, "Y");
            Post(r, sid);
            if (c.Routed == null) Post(SessionStatus(book, null), sid);
        }

        private void UpdateProperty(Message m, SessionID sid, Book book)
        {
            Message r = New("U16");
            r.setField(262, Str(m, 262) ?? "");
            string key = Str(m, 8015);
            if (string.IsNullOrEmpty(key))
            {
                r.setField(560, "1");
                r.setField(58, "No property name given");
            }
            else
            {
                lock (_trading.Lock) book.Account.Properties[key] = Str(m, 8016) ?? "";
                r.setField(560, "0");
                r.setField(58, "Property " + key + " updated");
            }
            Post(r, sid);
        }

        /// <summary>Accepting the hub agreement (a request for its session) opens trading.</summary>
        private void TradingSession(Message m, SessionID sid, Book book)
        {
            if (Str(m, 336) == HubAgreement)
                lock (_trading.Lock) book.Account.AgreementRequired = false;
            Post(SessionStatus(book, Str(m, 335)), sid);
        }

        private Message SessionStatus(Book book, string requestId)
        {
            Message r = New("h");
            if (requestId != null) r.setField(335, requestId);
            bool agreement;
            lock (_trading.Lock) agreement = book.Account.AgreementRequired;
            r.setField(336, agreement ? HubAgreement : _trading.Data.Hub);
            r.setField(340, agreement ? "1" : "2");
            r.setField(58, agreement ? "The hub agreement must be accepted" : "Trading session open");
            return r;
        }

        private void SecurityList(Message m, SessionID sid)
        {
            Message r = New("y");
            r.setField(320, Str(m, 320) ?? "0");
            r.setField(322, NextId());
            r.setField(560, "0");
            foreach (Instrument i in _trading.Data.Instruments)
            {
                Group g = NewGroup(146, 55, 870);
                g.setField(55, i.Pair);
                Group a = NewGroup(870, 871, 872);
                a.setField(871, "17");
                a.setField(872, (i.Digits - 1).ToString(Inv));
                g.addGroup(a.field(), a);
                r.addGroup(g);
            }
            Post(r, sid);
        }

        private void UserRequest(Connection c, Message m, SessionID sid)
        {
            string requestType = Str(m, 924);
            Message r = New("BF");
            r.setField(923, Str(m, 923) ?? "");
            r.setField(553, Str(m, 553) ?? c.User);
            if (requestType == "3")
            {
                string result = _trading.ChangePassword(_trading.Data.FindAccount(c.User), Str(m, 554), Str(m, 925));
                r.setField(926, result == null ? "5" : "4");
                r.setField(927, result ?? "Password changed");
                Post(r, sid);
                return;
            }
            string user = Str(m, 553);
            r.setField(924, requestType);
            switch (requestType)
            {
                case "1":
                    if (user != null && Allowed(c, user) && _trading.BookOf(user) != null)
                    {
                        c.Routed = _trading.Data.FindAccount(user).User;
                        r.setField(927, _trading.LogOnRouted(c.Routed));
                    }
                    else r.setField(927, "Not permitted: " + user);
                    break;
                case "2":
                    c.Routed = null;
                    r.setField(927, "Logged off " + user);
                    break;
                default:
                    r.setField(926, c.Routed != null && string.Equals(c.Routed, user, StringComparison.OrdinalIgnoreCase) ? "1" : "2");
                    break;
            }
            Post(r, sid);
        }

        private void RoutedUsers(Connection c, SessionID sid)
        {
            Message r = New("U7");
            foreach (string user in _trading.Data.FindAccount(c.User).Routes)
            {
                Group g = NewGroup(7591, 553);
                g.setField(553, user);
                r.addGroup(g);
            }
            if (!r.isSetField(7591)) r.setField(7591, "0");
            Post(r, sid);
        }
        #endregion

        #region Prices
        private void MarketData(Connection c, Message m, SessionID sid, Book book)
        {
            string reqId = Str(m, 262) ?? "";
            // MarketDepth (264) 0 is the full book: as many levels a side as the user's MAX_DEPTH_SHOWN
            // property (its own, else the server-wide one) shows, else the top of book.
            int depth = m.isSetField(264) ? m.getInt(264) : 1;
            string shown = null;
            if (depth == 0)
                lock (_trading.Lock)
                    if (!book.Account.Properties.TryGetValue("MAX_DEPTH_SHOWN", out shown))
                        shown = _trading.Data.Properties.Where(p => p.Key == "MAX_DEPTH_SHOWN").Select(p => p.Value).FirstOrDefault();
            if (depth == 0) depth = int.TryParse(shown, out depth) && depth > 0 ? depth : 1;
            var symbols = new List<string>();
            int n = m.isSetField(146) ? m.getInt(146) : 0;
            for (int i = 1; i <= n; i++)
            {
                var g = new Group(146, 55);
                m.getGroup(i, 146, g);
                symbols.Add(g.getField(55));
            }
            if (n == 0 && m.isSetField(55)) symbols.Add(m.getField(55));
            if (Str(m, 263) == "2")
            {
                lock (c.Prices)
                    foreach (string s in c.Prices.Where(p => p.Value == reqId || symbols.Contains(p.Key)).Select(p => p.Key).ToList()) c.Prices.Remove(s);
                return;
            }
            foreach (string symbol in symbols)
            {
                if (!_trading.Market.Has(symbol))
                {
                    Message r = New("Y");
                    r.setField(262, reqId);
                    r.setField(281, "0");
                    r.setField(58, "Unknown symbol " + symbol);
                    Post(r, sid);
                    continue;
                }
                lock (c.Prices)
                {
                    c.Prices[symbol] = reqId;
                    c.Depths[symbol] = depth;
                }
                Post(Prices(symbol, reqId, depth), sid);
            }
        }

        /// <summary>
        /// The rates as levels a side: each level one pip further from the rate than the one before, for
        /// one more quote size. A level keeps its entry ID, so each message replaces the book's rows.
        /// </summary>
        private Message Prices(string symbol, string reqId, int depth)
        {
            Message r = New("X");
            r.setField(262, reqId);
            decimal pip = _trading.Data.FindInstrument(symbol).Pip;
            for (int level = 0; level < depth; level++)
            foreach (var side in new[] { Tuple.Create("0", _trading.Market.Bid(symbol) - level * pip), Tuple.Create("1", _trading.Market.Offer(symbol) + level * pip) })
            {
                Group g = NewGroup(268, 279, 269, 278, 55, 270, 271, 282);
                g.setField(279, "0");
                g.setField(269, side.Item1);
                g.setField(278, symbol + "-" + side.Item1 + "-" + level.ToString(Inv));
                g.setField(55, symbol);
                g.setField(270, Num(side.Item2));
                g.setField(271, Num(_trading.Data.QuoteSize * (level + 1)));
                g.setField(282, _trading.Data.Hub);
                r.addGroup(g);
            }
            return r;
        }

        /// <summary>Streams the new rates to every subscription; called after each tick.</summary>
        public void PublishRates()
        {
            foreach (KeyValuePair<SessionID, Connection> p in Connections())
            {
                List<KeyValuePair<string, string>> subscriptions;
                Dictionary<string, int> depths;
                lock (p.Value.Prices)
                {
                    subscriptions = p.Value.Prices.ToList();
                    depths = new Dictionary<string, int>(p.Value.Depths);
                }
                foreach (KeyValuePair<string, string> s in subscriptions) Post(Prices(s.Key, s.Value, depths[s.Key]), p.Key);
            }
        }
        #endregion

        #region Orders
        /// <summary>Reads the order fields that the client's order classes set.</summary>
        private static Order ReadOrder(Message m)
        {
            var o = new Order
            {
                ClOrdId = Str(m, 11),
                Pair = Str(m, 55),
                Side = (Str(m, 54) ?? "1")[0],
                Type = (Str(m, 40) ?? "C")[0],
                Qty = Dec(m, 38) ?? 0,
                Currency = Str(m, 15),
                Price = Dec(m, 44),
                StopPx = Dec(m, 99) ?? Dec(m, 7570),
                StopSide = m.isSetField(7534) ? m.getInt(7534) : 0,
                TrailBy = Dec(m, 7587),
                MaxSlippage = Dec(m, 7588),
                InitialTrigger = Dec(m, 7589),
                Leg1Limit = Dec(m, 7540),
                Leg2Type = (Str(m, 7541) ?? "\0")[0],
                Leg2Stop = Dec(m, 7542),
                Leg2StopSide = m.isSetField(7543) ? m.getInt(7543) : 0,
                Leg2Limit = Dec(m, 7544),
                Leg1Type = (Str(m, 7569) ?? "F")[0],
                ThenType = (Str(m, 7535) ?? "\0")[0],
                ThenSide = (Str(m, 7536) ?? "\0")[0],
                ThenStop = Dec(m, 7537),
                ThenLimit = Dec(m, 7538),
                ThenStopSide = m.isSetField(7539) ? m.getInt(7539) : 0,
                Tif = (Str(m, 59) ?? "\0")[0],
                ExpireDate = Str(m, 432),
                ExpireSpan = Str(m, 7558)
            };
            o.Trader = Party(m);
            return o;
        }

        private void NewOrder(Message m, Book book)
        {
            Order o = ReadOrder(m);
            if (o.Tif == '\0') o.Tif = '1';
            if (o.Currency == null && o.Pair != null && o.Pair.Length == 7) o.Currency = o.Pair.Substring(0, 3);
            int n = m.isSetField(78) ? m.getInt(78) : 0;
            for (int i = 1; i <= n; i++)
            {
                var g = new Group(78, 79);
                m.getGroup(i, 78, g);
                if (g.isSetField(79) && g.isSetField(80)) o.Allocations.Add(new KeyValuePair<string, decimal>(g.getField(79), decimal.Parse(g.getField(80), Inv)));
            }
            _trading.NewOrder(book, o);
        }

        private void Replace(Message m, SessionID sid, Book book)
        {
            Order changes = ReadOrder(m);
            if (changes.Tif == '6' && changes.ExpireDate == null) changes.Tif = '\0';
            string error = _trading.Replace(book, Str(m, 41), Str(m, 37), changes);
            if (error != null) Post(CancelReject(m, "2", error), sid);
        }

        private void Cancel(Message m, SessionID sid, Book book)
        {
            string error = _trading.Cancel(book, Str(m, 41), Str(m, 37), Str(m, 11));
            if (error != null) Post(CancelReject(m, "1", error), sid);
        }

        private static Message CancelReject(Message m, string responseTo, string text)
        {
            Message r = New("9");
            r.setField(37, Str(m, 37) ?? "NONE");
            r.setField(11, Str(m, 11) ?? "");
            r.setField(41, Str(m, 41) ?? Str(m, 11) ?? "");
            r.setField(39, "8");
            r.setField(434, responseTo);
            r.setField(102, text == "Unknown order" ? "1" : "0");
            r.setField(58, text);
            r.setField(60, Stamp(DateTime.UtcNow));
            return r;
        }

        private void MassCancel(Message m, SessionID sid, Book book)
        {
            List<Order> cancelled = _trading.CancelAll(book);
            Message r = New("r");
            r.setField(11, Str(m, 11) ?? "");
            r.setField(37, NextId());
            r.setField(530, Str(m, 530) ?? "7");
            r.setField(531, Str(m, 530) ?? "7");
            r.setField(533, cancelled.Count.ToString(Inv));
            r.setField(60, Stamp(DateTime.UtcNow));
            Post(r, sid);
        }

        /// <summary>
        /// For OPEN_ORDER (tag 7559) the open orders as a List Status, which the client answers
        /// with a status request per order; otherwise the order's status report.
        /// </summary>
        private void OrderStatus(Message m, SessionID sid, Book book)
        {
            if (Str(m, 7559) == "Y" && Str(m, 37) == "OPEN_ORDER")
            {
                List<Order> open;
                lock (_trading.Lock) open = book.Orders.Where(o => o.IsOpen).ToList();
                Message r = New("N");
                r.setField(66, "OPEN_ORDER");
                r.setField(429, "3");
                r.setField(82, "1");
                r.setField(431, "3");
                r.setField(83, "1");
                r.setField(68, open.Count.ToString(Inv));
                r.setField(60, Stamp(DateTime.UtcNow));
                foreach (Order o in open)
                {
                    Group g = NewGroup(73, 11, 37, 55, 54, 14, 39, 151, 84, 6, 40, 59, 126, 7558);
                    g.setField(11, o.ClOrdId);
                    g.setField(37, o.OrderId);
                    g.setField(55, o.Pair);
                    g.setField(54, o.Side.ToString());
                    g.setField(14, Num(o.CumQty));
                    g.setField(39, o.Status.ToString());
                    g.setField(151, Num(o.Leaves));
                    g.setField(84, "0");
                    g.setField(6, Num(o.AvgPx));
                    g.setField(40, o.Type.ToString());
                    g.setField(59, o.Tif.ToString());
                    if (o.ExpireAt != null) g.setField(126, Stamp(o.ExpireAt.Value));
                    if (o.ExpireSpan != null) g.setField(7558, o.ExpireSpan);
                    r.addGroup(g);
                }
                if (open.Count == 0) r.setField(73, "0");
                Post(r, sid);
                return;
            }
            Order order = _trading.Find(book, Str(m, 11), Str(m, 37));
            if (order == null)
            {
                Post(BusinessReject(m, 1, "Unknown order " + (Str(m, 37) ?? Str(m, 11))), sid);
                return;
            }
            lock (_trading.Lock) Post(Execution(order, 'I', null, null, null), sid);
        }

        /// <summary>A status report for each order of the period (from TransactTime); the last one says so in tag 912.</summary>
        private void MassStatus(Message m, SessionID sid, Book book)
        {
            DateTime since = m.isSetField(60) ? m.getUtcTimeStamp(60) : DateTime.MinValue;
            lock (_trading.Lock)
            {
                List<Order> orders = book.Orders.Where(o => o.TransactTime >= since || o.IsOpen).ToList();
                for (int i = 0; i < orders.Count; i++)
                {
                    Message r = Execution(orders[i], 'I', null, null, Str(m, 584));
                    r.setField(912, i == orders.Count - 1 ? "Y" : "N");
                    Post(r, sid);
                }
            }
        }

        /// <summary>Builds the execution report of an order's current state.</summary>
        private Message Execution(Order o, char execType, Fill fill, string text, string massStatusId)
        {
            Message r = New("8");
            r.setField(37, o.OrderId);
            r.setField(11, o.ClOrdId ?? o.OrderId);
            if (o.OrigClOrdId != null) r.setField(41, o.OrigClOrdId);
            if (massStatusId != null) r.setField(584, massStatusId);
            r.setField(17, fill != null ? fill.ExecId : _trading.NextId("E"));
            r.setField(150, execType.ToString());
            r.setField(39, o.Status.ToString());
            r.setField(1, o.Account);
            r.setField(55, o.Pair ?? "");
            r.setField(54, o.Side.ToString());
            r.setField(38, Num(o.Qty));
            r.setField(40, o.Type.ToString());
            r.setField(59, o.Tif.ToString());
            if (o.Currency != null) r.setField(15, o.Currency);
            if (o.Price != null) r.setField(44, Num(o.Price.Value));
            bool ifDone = o.Type == 'X' || o.Type == 'Y';
            if (o.StopPx != null) r.setField(ifDone ? 7570 : 99, Num(o.StopPx.Value));
            if (o.StopSide != 0) r.setField(7534, o.StopSide.ToString(Inv));
            if (o.Type == 'V')
            {
                r.setField(7587, Num(o.TrailBy ?? 0));
                if (o.MaxSlippage != null) r.setField(7588, Num(o.MaxSlippage.Value));
                if (o.StopPx != null) r.setField(7589, Num(o.StopPx.Value));
            }
            if (ifDone)
            {
                // The if-done's legs as the client reads them: first leg type and status, second leg type, side, prices, open amount and fill; 7545 names the leg of a fill.
                r.setField(7569, o.Leg1Type.ToString());
                if (o.Type == 'Y' || o.ThenType != '\0') r.setField(7535, o.Type == 'Y' ? "W" : o.ThenType.ToString());
                if (o.ThenSide != '\0') r.setField(7536, o.ThenSide.ToString());
                if (o.ThenStop != null) r.setField(7537, Num(o.ThenStop.Value));
                if (o.ThenLimit != null) r.setField(7538, Num(o.ThenLimit.Value));
                if (o.ThenStopSide != 0) r.setField(7539, o.ThenStopSide.ToString(Inv));
                r.setField(7545, o.ThenCumQty > 0 ? "2" : "1");
                r.setField(7547, (o.Done ? '2' : o.Status).ToString());
                r.setField(7556, Num(o.Done ? o.Leaves : 0));
                r.setField(7554, Num(o.ThenAvgPx));
                r.setField(7555, Num(o.ThenCumQty));
            }
            if (o.Type == 'W' || o.Type == 'Y')
            {
                decimal legQty = o.Type == 'Y' ? o.ThenCumQty : o.CumQty, legPx = o.Type == 'Y' ? o.ThenAvgPx : o.AvgPx;
                if (o.Leg1Limit != null) r.setField(7540, Num(o.Leg1Limit.Value));
                r.setField(7541, o.Leg2Type == '4' ? "4" : "3");
                if (o.Leg2Stop != null) r.setField(7542, Num(o.Leg2Stop.Value));
                r.setField(7543, (o.Leg2StopSide == 0 ? (o.Side == '1' ? 2 : 1) : o.Leg2StopSide).ToString(Inv));
                if (o.Leg2Limit != null) r.setField(7544, Num(o.Leg2Limit.Value));
                r.setField(7546, (o.ExecutedLeg == 0 ? 1 : o.ExecutedLeg).ToString(Inv));
                r.setField(7549, Num(o.ExecutedLeg == 1 ? legQty : 0));
                r.setField(7551, Num(o.ExecutedLeg == 2 ? legQty : 0));
                r.setField(7548, Num(o.ExecutedLeg == 1 ? legPx : 0));
                r.setField(7550, Num(o.ExecutedLeg == 2 ? legPx : 0));
            }
            if (o.ExpireAt != null) r.setField(126, Stamp(o.ExpireAt.Value));
            if (o.ExpireSpan != null) r.setField(7558, o.ExpireSpan);
            r.setField(14, Num(o.CumQty));
            r.setField(151, Num(o.Leaves));
            r.setField(6, Num(o.AvgPx));
            r.setField(60, Stamp(o.TransactTime));
            if (fill != null)
            {
                r.setField(31, Num(fill.Price));
                r.setField(32, Num(fill.DealtAmount));
                r.setField(64, fill.ValueDate.ToString("yyyyMMdd", Inv));
                r.setField(1003, fill.TradeId);
                r.setField(119, Num(fill.ContraAmount));
                r.setField(120, fill.DealtCurrency == fill.Pair.Substring(0, 3) ? fill.Pair.Substring(4, 3) : fill.Pair.Substring(0, 3));
            }
            if (execType == '8') r.setField(103, text == "Unknown symbol" ? "1" : text == "invalid amount" ? "3" : "0");
            if (text != null) r.setField(58, text);
            Group party = NewGroup(453, 448, 447, 452);
            party.setField(448, o.Trader ?? o.Account);
            party.setField(447, "D");
            party.setField(452, "3");
            r.addGroup(party);
            return r;
        }

        public void Execution(Order order, char execType, Fill fill, string text)
        {
            SessionID sid = SessionOf(order.Account);
            Post(Execution(order, execType, fill, text, null), sid);
            if (fill != null && fill.Commission != 0) Post(CommissionNotice(order, fill), sid);
            if (fill != null)
                foreach (KeyValuePair<SessionID, Connection> p in Connections().Where(p => p.Value.TradeCapture && (p.Value.Routed ?? p.Value.User) == order.Account))
                    Post(TradeCaptureReport(fill), p.Key);
        }

        /// <summary>A fill's commission as the client reads it: a notice (U10) of type 7 with the house commission type (8017 = 0).</summary>
        private Message CommissionNotice(Order o, Fill f)
        {
            Message r = New("U10");
            r.setField(7999, "1");
            r.setField(7593, "7");
            r.setField(1, o.Account);
            r.setField(1003, f.TradeId);
            r.setField(32, Num(f.Commission));
            r.setField(15, _trading.BookOf(o.Account).Account.Currency);
            r.setField(75, f.ValueDate.ToString("yyyyMMdd", Inv));
            r.setField(8017, "0");
            return r;
        }

        public void TriggerMoved(Order order)
        {
            Message r = New("PU");
            r.setField(37, order.OrderId);
            r.setField(41, order.ClOrdId);
            r.setField(99, Num(order.StopPx.Value));
            Post(r, SessionOf(order.Account));
        }
        #endregion

        #region Positions, collateral and trade capture
        private void Positions(Connection c, Message m, SessionID sid, Book book)
        {
            string requestType = Str(m, 263) ?? "0";
            if (requestType == "2")
            {
                c.Positions = false;
                return;
            }
            if (requestType == "1") c.Positions = true;
            List<Message> reports;
            lock (_trading.Lock)
                reports = new[] { book }.Concat(_trading.Data.Managed(book.Account.User).Select(a => _trading.BookOf(a.User)))
                    .SelectMany(b => b.Positions.Values.Where(p => p.Qty != 0).Select(p => PositionReport(b, p, Str(m, 710), "0"))).ToList();
            Message ack = New("AO");
            ack.setField(721, NextId());
            ack.setField(710, Str(m, 710) ?? "");
            ack.setField(727, reports.Count.ToString(Inv));
            ack.setField(728, reports.Count == 0 ? "2" : "0");
            ack.setField(729, "0");
            ack.setField(1, book.Account.User);
            ack.setField(581, "1");
            Post(ack, sid);
            foreach (Message r in reports) Post(r, sid);
        }

        /// <summary>
        /// One position: the net amount (LongQty or ShortQty), its average rate (SettlPrice) and
        /// the amounts the client reads by type: TVAR realized, PREM margin, VADJ realized in the
        /// home currency, IMTM unrealized, FMTM unrealized in the home currency.
        /// </summary>
        private Message PositionReport(Book book, Position p, string requestId, string subscription)
        {
            Message r = New("AP");
            r.setField(721, p.Id);
            if (requestId != null) r.setField(710, requestId);
            r.setField(263, subscription);
            r.setField(728, "0");
            r.setField(1, book.Account.User);
            r.setField(581, "1");
            r.setField(55, p.Pair);
            r.setField(715, DateTime.UtcNow.ToString("yyyyMMdd", Inv));
            r.setField(730, Num(Math.Round(p.AvgPrice, 6)));
            r.setField(731, "1");
            r.setField(734, Num(Math.Round(p.AvgPrice, 6)));
            Group q = NewGroup(702, 703, 704, 705);
            q.setField(703, "TOT");
            if (p.Qty >= 0) q.setField(704, Num(p.Qty));
            else q.setField(705, Num(-p.Qty));
            r.addGroup(q);
            decimal unrealizedHome = _trading.Unrealized(book, p);
            decimal rate = _trading.Rate(book.Account.Currency, p.Pair.Substring(4, 3));
            foreach (var amount in new[]
            {
                Tuple.Create("TVAR", p.Realized), Tuple.Create("PREM", _trading.MarginRequired(book, p)), Tuple.Create("VADJ", p.RealizedHome),
                Tuple.Create("IMTM", rate == 0 ? unrealizedHome : unrealizedHome * rate), Tuple.Create("FMTM", unrealizedHome)
            })
            {
                Group g = NewGroup(753, 707, 708);
                g.setField(707, amount.Item1);
                g.setField(708, Num(Math.Round(amount.Item2, 2)));
                r.addGroup(g);
            }
            return r;
        }

        public void PositionChanged(Book book, Position position)
        {
            // A managed account's positions are also reported to its money manager.
            foreach (KeyValuePair<SessionID, Connection> p in Connections().Where(p => p.Value.Positions && ((p.Value.Routed ?? p.Value.User) == book.Account.User || (p.Value.Routed ?? p.Value.User) == book.Account.Manager)))
                Post(PositionReport(book, position, null, "1"), p.Key);
            foreach (KeyValuePair<SessionID, Connection> p in Connections().Where(p => p.Value.Collateral && (p.Value.Routed ?? p.Value.User) == book.Account.User))
                CollateralReport("0", p.Key, book, book.Fills.LastOrDefault());
        }

        private void CollateralResponse(Message m, SessionID sid, Book book)
        {
            string party = Party(m) ?? book.Account.User;
            Book target = _trading.BookOf(party) ?? book;
            Message r = New("AZ");
            r.setField(904, NextId());
            r.setField(902, Str(m, 902) ?? "0");
            r.setField(905, "0");
            r.setField(60, Stamp(DateTime.UtcNow));
            lock (_trading.Lock)
            {
                decimal margin = _trading.Margin(target);
                decimal equity = _trading.Equity(target);
                r.setField(291, equity >= margin ? "1" : "2");
                Group g = NewGroup(453, 448, 447, 452);
                g.setField(448, target.Account.User);
                g.setField(447, "D");
                g.setField(452, "3");
                r.addGroup(g);
                r.setField(15, target.Account.Currency);
                r.setField(898, Num(margin == 0 ? 0 : Math.Round(equity / margin, 4)));
                r.setField(921, Num(target.Account.StartBalance));
                r.setField(922, Num(target.Account.Balance));
            }
            Post(r, sid);
        }

        /// <summary>The balance after the last cash movement, for the collateral inquiry and each fill after it.</summary>
        private void CollateralReport(string inquiryId, SessionID sid, Book book, Fill fill)
        {
            Message r = New("BA");
            r.setField(908, NextId());
            r.setField(909, inquiryId);
            r.setField(910, "3");
            r.setField(911, "1");
            lock (_trading.Lock)
            {
                Group g = NewGroup(453, 448, 447, 452);
                g.setField(448, book.Account.User);
                g.setField(447, "D");
                g.setField(452, "3");
                r.addGroup(g);
                JournalEntry last = book.Journal.Last();
                r.setField(15, book.Account.Currency);
                r.setField(53, Num(last.Amount));
                r.setField(854, "0");
                if (fill != null) r.setField(526, fill.TradeId);
                r.setField(921, Num(book.Account.Balance - last.Amount));
                r.setField(922, Num(book.Account.Balance));
                Group t = NewGroup(768, 769, 770);
                t.setField(769, last.Time.ToString("yyyyMMdd", Inv));
                t.setField(770, "1");
                r.addGroup(t);
            }
            Post(r, sid);
        }

        private void TradeCapture(Connection c, Message m, SessionID sid, Book book)
        {
            c.TradeCapture = Str(m, 263) != "2";
            Message ack = New("AQ");
            ack.setField(568, Str(m, 568) ?? "0");
            ack.setField(569, Str(m, 569) ?? "0");
            ack.setField(749, "0");
            ack.setField(750, "0");
            Post(ack, sid);
            List<Fill> fills;
            lock (_trading.Lock) fills = book.Fills.ToList();
            foreach (Fill f in fills) Post(TradeCaptureReport(f), sid);
        }

        /// <summary>A fill as a trade capture report: this hub as the executing party, the user under party role 13.</summary>
        private Message TradeCaptureReport(Fill f)
        {
            Message r = New("AE");
            r.setField(571, f.TradeId);
            r.setField(17, f.ExecId);
            r.setField(55, f.Pair);
            r.setField(32, Num(f.DealtAmount));
            r.setField(31, Num(f.Price));
            r.setField(15, f.DealtCurrency);
            r.setField(119, Num(f.ContraAmount));
            r.setField(120, f.DealtCurrency == f.Pair.Substring(0, 3) ? f.Pair.Substring(4, 3) : f.Pair.Substring(0, 3));
            r.setField(75, f.ValueDate.ToString("yyyyMMdd", Inv));
            r.setField(60, Stamp(f.Time));
            r.setField(64, f.ValueDate.ToString("yyyyMMdd", Inv));
            Group side = NewGroup(552, 54, 37, 453);
            side.setField(54, f.Side.ToString());
            side.setField(37, f.Order.OrderId);
            Group user = NewGroup(453, 448, 447, 452, 802);
            user.setField(448, f.Order.Account);
            user.setField(447, "D");
            user.setField(452, "13");
            Group sub = NewGroup(802, 523, 803);
            sub.setField(523, f.Order.Trader ?? f.Order.Account);
            sub.setField(803, "2");
            user.addGroup(sub.field(), sub);
            Group hub = NewGroup(453, 448, 447, 452);
            hub.setField(448, _trading.Data.Hub);
            hub.setField(447, "D");
            hub.setField(452, "1");
            side.addGroup(user.field(), user);
            side.addGroup(hub.field(), hub);
            r.addGroup(side);
            return r;
        }
        #endregion

        /// <summary>
        /// The ThreadedSocketAcceptor with its listening sockets bound to one address instead of
        /// all: it sets up the base class's port table and sockets itself, as the base would.
        /// </summary>
        private class LoopbackAcceptor : ThreadedSocketAcceptor
        {
            private readonly IPAddress _address;

            public LoopbackAcceptor(Application application, MessageStoreFactory store, SessionSettings settings, LogFactory log, MessageFactory messages, string host)
                : base(application, store, settings, log, messages)
            {
                _address = IPAddress.Parse(host);
            }

            public override void onInitialize(SessionSettings s)
            {
                var sessions = (IDictionary<int, List<SessionID>>)Private("m_portToSessions");
                var sockets = (IList<Socket>)Private("m_sockets");
                foreach (SessionID sid in s.getSessions())
                {
                    int port = (int)s.get(sid).getLong(SessionSettings.SOCKET_ACCEPT_PORT);
                    if (!sessions.ContainsKey(port))
                    {
                        var socket = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
                        socket.Bind(new IPEndPoint(_address, port));
                        socket.Listen(100);
                        sessions[port] = new List<SessionID>();
                        sockets.Add(socket);
                        m_socketToPort[socket] = port;
                    }
                    sessions[port].Add(sid);
                }
            }

            private object Private(string name)
            {
                return typeof(ThreadedSocketAcceptor).GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(this);
            }
        }
    }
}
