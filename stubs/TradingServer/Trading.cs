// Stand-in for the trading venue's servers, written from the client's calls: the one state that the
// FIX and the web side share. Per account it holds the orders, fills, positions, cash journal and
// balance; orders are filled against the current rates of the Market (buys at the offer, sells at
// the bid, in full), resting orders are checked on every tick.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Security.Cryptography;
using System.Text;

namespace TradingServer
{
    public class Fill
    {
        public string TradeId;
        /// <summary>A fill's execution is its trade: the client keys its done trades and their commissions by either.</summary>
        public string ExecId { get { return TradeId; } }
        public Order Order;
        public string Pair;
        public char Side;
        public decimal BaseQty;
        public decimal Price;
        public DateTime Time;
        public DateTime ValueDate;
        public string DealtCurrency;
        public decimal DealtAmount;
        public decimal ContraAmount;
        public int Leg;
        public bool Opening;
        public decimal Commission;
        public string PositionId;

        /// <summary>The part of this fill that an allocation gives to one account, under its own trade ID.</summary>
        public Fill Share(decimal part, string tradeId)
        {
            var f = (Fill)MemberwiseClone();
            f.TradeId = tradeId;
            f.BaseQty = Math.Round(BaseQty * part, 2);
            f.DealtAmount = Math.Round(DealtAmount * part, 2);
            f.ContraAmount = Math.Round(ContraAmount * part, 2);
            f.Commission = Math.Round(Commission * part, 2);
            return f;
        }
    }

    public class OrderEvent
    {
        public DateTime Time;
        public char ExecType;
        public char Status;
        public decimal Leaves;
        public Fill Fill;
    }

    public class Order
    {
        public string OrderId;
        public string ClOrdId;
        public string OrigClOrdId;
        public string Account;
        public string Trader;
        public string Pair;
        public char Side;
        public char Type;
        public decimal Qty;
        public string Currency;
        public decimal? Price;
        public decimal? StopPx;
        public int StopSide;
        public decimal? TrailBy;
        public decimal? MaxSlippage;
        public decimal? InitialTrigger;
        public decimal? Leg1Limit;
        public char Leg2Type;
        public decimal? Leg2Stop;
        public int Leg2StopSide;
        public decimal? Leg2Limit;
        public int ExecutedLeg;
        /// <summary>An if-done's first leg (market, limit, stop or stop-limit) and its second, placed when the first is done.</summary>
        public char Leg1Type;
        public char ThenType;
        public char ThenSide;
        public decimal? ThenStop;
        public int ThenStopSide;
        public decimal? ThenLimit;
        public bool Done;
        public decimal ThenCumQty;
        public decimal ThenAvgPx;
        public char Tif = '1';
        public string ExpireDate;
        public string ExpireSpan;
        public DateTime? ExpireAt;
        public char Status = '0';
        public decimal CumQty;
        public decimal AvgPx;
        public bool Triggered;
        public DateTime SubmitTime;
        public DateTime TransactTime;
        public List<OrderEvent> Events = new List<OrderEvent>();
        /// <summary>A money manager's split of the order: account and amount (NoAllocs).</summary>
        public List<KeyValuePair<string, decimal>> Allocations = new List<KeyValuePair<string, decimal>>();
        public decimal Leaves { get { return IsOpen ? (Done ? CumQty - ThenCumQty : Qty - CumQty) : 0; } }
        public bool IsOpen { get { return Status == '0' || Status == '1' || Status == '5'; } }
    }

    public class Position
    {
        public string Id;
        public string Pair;
        public decimal Qty;
        public decimal AvgPrice;
        public decimal Realized;
        public decimal RealizedHome;
    }

    public class JournalEntry
    {
        public DateTime Time;
        public string Type;
        public decimal Amount;
        public decimal Rate;
        public string Currency;
        public string Comment;
        public string TradeId;
    }

    public class Book
    {
        public Account Account;
        public List<Order> Orders = new List<Order>();
        public List<Fill> Fills = new List<Fill>();
        public Dictionary<string, Position> Positions = new Dictionary<string, Position>();
        public List<JournalEntry> Journal = new List<JournalEntry>();
    }

    /// <summary>What the FIX side is told when an order or a position changes.</summary>
    public interface ITradingEvents
    {
        void Execution(Order order, char execType, Fill fill, string text);
        void PositionChanged(Book book, Position position);
        void TriggerMoved(Order order);
    }

    public class Trading
    {
        public readonly object Lock = new object();
        public readonly ServerData Data;
        public readonly Market Market;
        public ITradingEvents Events;
        private readonly Dictionary<string, Book> _books = new Dictionary<string, Book>(StringComparer.OrdinalIgnoreCase);
        private readonly Dictionary<string, string> _sessions = new Dictionary<string, string>();
        private readonly Dictionary<string, Tuple<RSACryptoServiceProvider, string>> _e2ee = new Dictionary<string, Tuple<RSACryptoServiceProvider, string>>(StringComparer.OrdinalIgnoreCase);
        private int _counter = 100000;

        public Trading(ServerData data, Market market)
        {
            Data = data;
            Market = market;
            foreach (Account a in data.Accounts)
            {
                var book = new Book { Account = a };
                book.Journal.Add(new JournalEntry { Time = market.Start, Type = "Adjustment", Amount = a.Balance, Rate = 1, Currency = a.Currency, Comment = "Opening balance" });
                _books[a.User] = book;
            }
        }

        public Book BookOf(string user)
        {
            Book book;
            return user != null && _books.TryGetValue(user, out book) ? book : null;
        }

        public IEnumerable<Book> Books { get { return _books.Values; } }

        public string NextId(string prefix)
        {
            return prefix + (++_counter).ToString(CultureInfo.InvariantCulture);
        }

        #region Sessions
        /// <summary>Checks the password and gives a new session ticket, or null.</summary>
        public string LogOn(string user, string password)
        {
            lock (Lock)
            {
                Account a = Data.FindAccount(user);
                if (a == null || !PasswordMatches(a, password)) return null;
                string ticket = Guid.NewGuid().ToString("N").Substring(0, 20);
                _sessions[ticket] = a.User;
                return ticket;
            }
        }

        /// <summary>
        /// The plain password, or one that the E2EE servlet's key encrypted (Base64 of RSA, PKCS#1
        /// v1.5 or OAEP), holding the password alone or with the salt before or after it.
        /// </summary>
        public bool PasswordMatches(Account a, string given)
        {
            if (given == a.Password) return true;
            Tuple<RSACryptoServiceProvider, string> key;
            if (given == null || !_e2ee.TryGetValue(a.User, out key)) return false;
            foreach (bool oaep in new[] { false, true })
            {
                try
                {
                    string plain = Encoding.UTF8.GetString(key.Item1.Decrypt(System.Convert.FromBase64String(given), oaep));
                    if (plain == a.Password || plain == key.Item2 + a.Password || plain == a.Password + key.Item2) return true;
                }
                catch (Exception) { }
            }
            return false;
        }

        /// <summary>The user's RSA public key (its XML form, one line) and salt, made on the first ask.</summary>
        public string[] E2eeParameters(string user)
        {
            lock (Lock)
            {
                Account a = Data.FindAccount(user);
                if (a == null) return null;
                Tuple<RSACryptoServiceProvider, string> key;
                if (!_e2ee.TryGetValue(a.User, out key))
                {
                    byte[] salt = new byte[8];
                    using (var rng = RandomNumberGenerator.Create()) rng.GetBytes(salt);
                    key = Tuple.Create(new RSACryptoServiceProvider(1024), BitConverter.ToString(salt).Replace("-", ""));
                    _e2ee[a.User] = key;
                }
                return new[] { key.Item1.ToXmlString(false), key.Item2 };
            }
        }

        public string ChangePassword(Account a, string oldPassword, string newPassword)
        {
            lock (Lock)
            {
                if (!PasswordMatches(a, oldPassword)) return "Invalid password";
                if (string.IsNullOrEmpty(newPassword) || newPassword == a.Password) return "Invalid new password";
                a.Password = newPassword;
                return null;
            }
        }

        /// <summary>A ticket for a user that a logged-on user may act for.</summary>
        public string LogOnRouted(string user)
        {
            lock (Lock)
            {
                string ticket = Guid.NewGuid().ToString("N").Substring(0, 20);
                _sessions[ticket] = user;
                return ticket;
            }
        }

        public string UserOfSession(string ticket)
        {
            lock (Lock)
            {
                string user;
                return ticket != null && _sessions.TryGetValue(ticket, out user) ? user : null;
            }
        }

        public void LogOff(string user)
        {
            lock (Lock)
            {
                foreach (string t in _sessions.Where(s => string.Equals(s.Value, user, StringComparison.OrdinalIgnoreCase)).Select(s => s.Key).ToList())
                    _sessions.Remove(t);
            }
        }
        #endregion

        #region Rates and money
        /// <summary>Converts an amount into another currency at the current mids, through USD if no pair joins them.</summary>
        public decimal Convert(decimal amount, string from, string to)
        {
            if (from == to || amount == 0) return amount;
            decimal rate = Rate(from, to);
            return rate == 0 ? amount : amount * rate;
        }

        public decimal Rate(string from, string to)
        {
            if (from == to) return 1;
            if (Market.Has(from + "/" + to)) return Market.Mid(from + "/" + to);
            if (Market.Has(to + "/" + from)) return 1 / Market.Mid(to + "/" + from);
            if (from != "USD" && to != "USD")
            {
                decimal a = Rate(from, "USD"), b = Rate("USD", to);
                if (a != 0 && b != 0) return a * b;
            }
            return 0;
        }

        public decimal Unrealized(Book book, Position p)
        {
            if (p.Qty == 0) return 0;
            decimal mark = p.Qty > 0 ? Market.Bid(p.Pair) : Market.Offer(p.Pair);
            return Convert((mark - p.AvgPrice) * p.Qty, p.Pair.Substring(4, 3), book.Account.Currency);
        }

        public decimal MarginRequired(Book book, Position p)
        {
            return Math.Abs(Convert(p.Qty, p.Pair.Substring(0, 3), book.Account.Currency)) * Data.MarginRate;
        }

        public decimal Margin(Book book)
        {
            return book.Positions.Values.Sum(p => MarginRequired(book, p));
        }

        public decimal Equity(Book book)
        {
            return book.Account.Balance + book.Positions.Values.Sum(p => Unrealized(book, p));
        }
        #endregion

        #region Orders
        /// <summary>Accepts, rejects or fills a new order; the FIX side hears of each step.</summary>
        public void NewOrder(Book book, Order o)
        {
            lock (Lock)
            {
                o.Account = book.Account.User;
                o.OrderId = NextId("");
                o.SubmitTime = o.TransactTime = DateTime.UtcNow;
                book.Orders.Add(o);
                Instrument inst = Data.FindInstrument(o.Pair);
                string reject = null;
                if (inst == null) reject = "Unknown symbol";
                else if (o.Qty < inst.MinAmount) reject = "invalid amount";
                else if ("CTFR34VWZXY".IndexOf(o.Type) < 0 || (o.Type == 'X' || o.Type == 'Y') && ("CF34".IndexOf(o.Leg1Type) < 0 || o.Type == 'X' && "F34".IndexOf(o.ThenType) < 0))
                    reject = "Unsupported order type";
                else if (o.Type == 'X' || o.Type == 'Y' ? !Priced(o.Leg1Type, o.Price, o.StopPx) || (o.Type == 'X' ? !Priced(o.ThenType, o.ThenLimit, o.ThenStop) : o.Leg1Limit == null || o.Leg2Stop == null)
                         : o.Type == 'W' ? o.Leg1Limit == null || o.Leg2Stop == null
                         : ("FRZ4".IndexOf(o.Type) >= 0 && o.Price == null) || ("34".IndexOf(o.Type) >= 0 && o.StopPx == null) || (o.Type == 'V' && o.TrailBy == null))
                    reject = "Missing price";
                else if (!SetExpiry(o)) reject = "invalid expiration";
                // A money manager trades for its accounts only: its positions are theirs added up.
                else if (o.Allocations.Count == 0 && Data.Managed(book.Account.User).Count > 0) reject = "No allocation to accounts";
                if (reject != null)
                {
                    Close(o, '8', '8', reject);
                    return;
                }
                if (o.Type == 'V')
                {
                    o.StopPx = o.InitialTrigger ?? (o.Side == '1' ? Market.Offer(o.Pair) + o.TrailBy.Value : Market.Bid(o.Pair) - o.TrailBy.Value);
                }
                Report(o, '0', null, null);
                if (o.Type == 'C' || o.Type == 'T')
                {
                    Execute(book, o, o.Side == '1' ? Market.Offer(o.Pair) : Market.Bid(o.Pair), 0);
                    return;
                }
                bool filled = Check(book, o);
                if (!filled && (o.Tif == '3' || o.Tif == '4'))
                    Close(o, '4', '4', "Not matched: " + (o.Tif == '3' ? "immediate or cancel" : "fill or kill"));
            }
        }

        /// <summary>Changes the amount, prices or expiry of an open order.</summary>
        public string Replace(Book book, string origClOrdId, string orderId, Order changes)
        {
            lock (Lock)
            {
                Order o = Find(book, origClOrdId, orderId);
                if (o == null) return "Unknown order";
                if (!o.IsOpen) return "Order is not open";
                if (changes.Qty > 0 && changes.Qty < o.CumQty) return "invalid amount";
                o.OrigClOrdId = o.ClOrdId;
                o.ClOrdId = changes.ClOrdId ?? o.ClOrdId;
                if (changes.Qty > 0) o.Qty = changes.Qty;
                if (changes.Price != null) o.Price = changes.Price;
                if (changes.StopPx != null && o.Type != 'V') o.StopPx = changes.StopPx;
                if (changes.TrailBy != null) o.TrailBy = changes.TrailBy;
                if (changes.MaxSlippage != null) o.MaxSlippage = changes.MaxSlippage;
                if (changes.Leg1Limit != null) o.Leg1Limit = changes.Leg1Limit;
                if (changes.Leg2Stop != null) o.Leg2Stop = changes.Leg2Stop;
                if (changes.Leg2Limit != null) o.Leg2Limit = changes.Leg2Limit;
                if (changes.Tif != '\0')
                {
                    o.Tif = changes.Tif;
                    o.ExpireDate = changes.ExpireDate;
                    o.ExpireSpan = changes.ExpireSpan;
                    if (!SetExpiry(o)) return "invalid expiration";
                }
                o.TransactTime = DateTime.UtcNow;
                Report(o, '5', null, null);
                Check(book, o);
                return null;
            }
        }

        public string Cancel(Book book, string origClOrdId, string orderId, string clOrdId)
        {
            lock (Lock)
            {
                Order o = Find(book, origClOrdId, orderId);
                if (o == null) return "Unknown order";
                if (!o.IsOpen) return "Order is not open";
                if (clOrdId != null && clOrdId != o.ClOrdId)
                {
                    o.OrigClOrdId = o.ClOrdId;
                    o.ClOrdId = clOrdId;
                }
                Close(o, '4', '4', null);
                return null;
            }
        }

        public List<Order> CancelAll(Book book)
        {
            lock (Lock)
            {
                List<Order> open = book.Orders.Where(o => o.IsOpen).ToList();
                foreach (Order o in open) Close(o, '4', '4', "Mass cancel");
                // The client's mass order is its "Close all positions": each open position is closed at the market.
                foreach (Position p in book.Positions.Values.Where(p => p.Qty != 0).ToList())
                    NewOrder(book, new Order { Pair = p.Pair, Side = p.Qty > 0 ? '2' : '1', Type = 'C', Qty = Math.Abs(p.Qty), Currency = p.Pair.Substring(0, 3) });
                return open;
            }
        }

        public Order Find(Book book, string clOrdId, string orderId)
        {
            lock (Lock)
            {
                return book.Orders.LastOrDefault(o => !string.IsNullOrEmpty(orderId) && o.OrderId == orderId)
                    ?? book.Orders.LastOrDefault(o => !string.IsNullOrEmpty(clOrdId) && (o.ClOrdId == clOrdId || o.OrigClOrdId == clOrdId));
            }
        }

        /// <summary>Moves the rates one step, then fills, triggers and expires resting orders.</summary>
        public void Tick()
        {
            Market.Tick();
            lock (Lock)
            {
                DateTime now = DateTime.UtcNow;
                foreach (Book book in _books.Values)
                {
                    foreach (Order o in book.Orders.Where(x => x.IsOpen).ToList())
                    {
                        // An if-done's expiry bounds its first leg; once that is done, the second leg works until it fills or is cancelled.
                        if (o.ExpireAt != null && now >= o.ExpireAt && !o.Done) Close(o, 'C', 'C', "Expired");
                        else Check(book, o);
                    }
                }
            }
        }

        /// <summary>Fills a resting order when the rate crosses it; true when it filled.</summary>
        private bool Check(Book book, Order o)
        {
            decimal bid = Market.Bid(o.Pair), offer = Market.Offer(o.Pair);
            decimal rate = o.Side == '1' ? offer : bid;
            switch (o.Type)
            {
                case 'F':
                case 'R':
                case 'Z':
                    if (Crossed(o.Side, rate, o.Price.Value)) { Execute(book, o, rate, 0); return true; }
                    return false;
                case '3':
                    if (Stopped(o.Side, o.StopSide, bid, offer, o.StopPx.Value)) { Execute(book, o, rate, 0); return true; }
                    return false;
                case '4':
                    if (!o.Triggered && Stopped(o.Side, o.StopSide, bid, offer, o.StopPx.Value)) o.Triggered = true;
                    if (o.Triggered && Crossed(o.Side, rate, o.Price.Value)) { Execute(book, o, rate, 0); return true; }
                    return false;
                case 'V':
                    decimal follow = o.Side == '1' ? offer + o.TrailBy.Value : bid - o.TrailBy.Value;
                    if (o.Side == '1' ? follow < o.StopPx : follow > o.StopPx)
                    {
                        o.StopPx = follow;
                        if (Events != null) Events.TriggerMoved(o);
                    }
                    if (o.Side == '1' ? offer >= o.StopPx : bid <= o.StopPx) { Execute(book, o, rate, 0); return true; }
                    return false;
                case 'W':
                    if (Crossed(o.Side, rate, o.Leg1Limit.Value)) { Execute(book, o, rate, 1); return true; }
                    if (!o.Triggered && Stopped(o.Side, o.Leg2StopSide, bid, offer, o.Leg2Stop.Value)) o.Triggered = true;
                    if (o.Triggered && (o.Leg2Type != '4' || Crossed(o.Side, rate, o.Leg2Limit ?? rate))) { Execute(book, o, rate, 2); return true; }
                    return false;
                case 'X':
                case 'Y':
                    // The first leg works as its own type; once it is done, the second leg (of "Y" an OCO pair: leg 1 limit, leg 2 stop) on its own side.
                    if (!o.Done)
                    {
                        if (!Hits(o, o.Leg1Type, o.Side, o.Price, o.StopPx, o.StopSide, bid, offer)) return false;
                        Execute(book, o, rate, 0);
                        return true;
                    }
                    int leg = o.Type == 'X' ? (Hits(o, o.ThenType, o.ThenSide, o.ThenLimit, o.ThenStop, o.ThenStopSide, bid, offer) ? 2 : 0)
                        : Hits(o, 'F', o.ThenSide, o.Leg1Limit, null, 0, bid, offer) ? 1
                        : Hits(o, o.Leg2Type == '4' ? '4' : '3', o.ThenSide, o.Leg2Limit, o.Leg2Stop, o.Leg2StopSide, bid, offer) ? 2 : 0;
                    if (leg == 0) return false;
                    Execute(book, o, o.ThenSide == '1' ? offer : bid, leg);
                    return true;
            }
            return false;
        }

        private static bool Priced(char type, decimal? limit, decimal? stop)
        {
            return ("F4".IndexOf(type) < 0 || limit != null) && ("34".IndexOf(type) < 0 || stop != null);
        }

        /// <summary>Whether a leg of the type fills at the current rates; a stop-limit keeps its trigger in the order.</summary>
        private static bool Hits(Order o, char type, char side, decimal? limit, decimal? stop, int stopSide, decimal bid, decimal offer)
        {
            if (type == 'C') return true;
            if (type == '3') return Stopped(side, stopSide, bid, offer, stop.Value);
            if (type == '4' && !o.Triggered && Stopped(side, stopSide, bid, offer, stop.Value)) o.Triggered = true;
            return (type != '4' || o.Triggered) && Crossed(side, side == '1' ? offer : bid, limit.Value);
        }

        private static bool Crossed(char side, decimal rate, decimal limit)
        {
            return side == '1' ? rate <= limit : rate >= limit;
        }

        /// <summary>A buy stop triggers when its side's rate rises to the stop, a sell stop when it falls to it; side 1 is the bid, 2 the offer.</summary>
        private static bool Stopped(char side, int stopSide, decimal bid, decimal offer, decimal stop)
        {
            decimal rate = stopSide == 1 ? bid : stopSide == 2 ? offer : side == '1' ? offer : bid;
            return side == '1' ? rate >= stop : rate <= stop;
        }

        private bool SetExpiry(Order o)
        {
            DateTime now = DateTime.UtcNow;
            o.ExpireAt = null;
            switch (o.Tif)
            {
                case '0':
                    o.ExpireAt = NewYorkClose(now);
                    break;
                case '6':
                    DateTime d;
                    if (!DateTime.TryParseExact(o.ExpireDate ?? "", "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, out d)) return false;
                    o.ExpireAt = NewYorkClose(d.AddHours(12));
                    if (o.ExpireAt < now) return false;
                    break;
                case 'X':
                case 'Y':
                    double span;
                    if (!double.TryParse(o.ExpireSpan ?? "", NumberStyles.Float, CultureInfo.InvariantCulture, out span) || span <= 0) return false;
                    o.ExpireAt = o.Tif == 'X' ? now.AddSeconds(span) : now.AddMilliseconds(span);
                    break;
            }
            return true;
        }

        /// <summary>The first 17:00 in New York after the given UTC time, in UTC.</summary>
        public static DateTime NewYorkClose(DateTime utc)
        {
            TimeZoneInfo ny = NewYork();
            DateTime local = TimeZoneInfo.ConvertTimeFromUtc(utc, ny);
            DateTime close = local.Date.AddHours(17);
            if (close <= local) close = close.AddDays(1);
            return TimeZoneInfo.ConvertTimeToUtc(close, ny);
        }

        public static TimeZoneInfo NewYork()
        {
            foreach (string id in new[] { "America/New_York", "Eastern Standard Time" })
            {
                try { return TimeZoneInfo.FindSystemTimeZoneById(id); }
                catch (Exception) { }
            }
            return TimeZoneInfo.CreateCustomTimeZone("NY", TimeSpan.FromHours(-5), "NY", "NY");
        }

        /// <summary>Fills the whole open amount at the rate; leg is the OCO leg that executed, else 0. An if-done's second leg fills the first one's amount.</summary>
        private void Execute(Book book, Order o, decimal price, int leg)
        {
            Instrument inst = Data.FindInstrument(o.Pair);
            bool then = o.Done;
            decimal amount = then ? o.CumQty - o.ThenCumQty : o.Qty - o.CumQty;
            bool termDealt = o.Currency == inst.Term;
            decimal baseQty = termDealt ? Math.Round(amount / price, 2) : amount;
            decimal contra = termDealt ? baseQty : Math.Round(amount * price, 2);
            DateTime now = DateTime.UtcNow;
            var fill = new Fill
            {
                TradeId = NextId("T"),
                Order = o,
                Pair = o.Pair,
                Side = then ? o.ThenSide : o.Side,
                BaseQty = baseQty,
                Price = price,
                Time = now,
                ValueDate = SpotDate(now, inst),
                DealtCurrency = o.Currency,
                DealtAmount = amount,
                ContraAmount = contra,
                Leg = leg,
                Commission = Math.Round(Math.Abs(Convert(baseQty, inst.Base, book.Account.Currency)) / 1000000m * Data.CommissionPerMillion, 2)
            };
            if (then)
            {
                o.ThenAvgPx = price;
                o.ThenCumQty += amount;
            }
            else
            {
                o.AvgPx = o.CumQty + amount == 0 ? price : (o.AvgPx * o.CumQty + price * amount) / (o.CumQty + amount);
                o.CumQty += amount;
                o.Done = o.Type == 'X' || o.Type == 'Y';
                o.Triggered = false;
            }
            o.ExecutedLeg = leg;
            o.Status = o.Done && !then ? '1' : '2';
            o.TransactTime = now;
            book.Fills.Add(fill);
            if (o.Allocations.Count == 0)
            {
                Position p = Book(book, fill);
                Report(o, 'F', fill, null);
                if (Events != null) Events.PositionChanged(book, p);
                return;
            }
            // An allocated order is booked to the accounts that it is allocated to, each its share.
            Report(o, 'F', fill, null);
            foreach (KeyValuePair<string, decimal> a in o.Allocations)
            {
                Book target = BookOf(a.Key);
                if (target == null) continue;
                Fill share = fill.Share(a.Value / o.Qty, NextId("T"));
                target.Fills.Add(share);
                Position p = Book(target, share);
                if (Events != null) Events.PositionChanged(target, p);
            }
        }

        /// <summary>Books a fill into the position, its realized P/L and the commission into the balance.</summary>
        private Position Book(Book book, Fill fill)
        {
            Position p;
            if (!book.Positions.TryGetValue(fill.Pair, out p))
            {
                // A net position's ID is its pair; a money manager's accounts hold theirs under the ID "0", the one that it adds them up under.
                p = new Position { Id = book.Account.Manager != null ? "0" : fill.Pair, Pair = fill.Pair };
                book.Positions[fill.Pair] = p;
            }
            fill.PositionId = p.Id;
            decimal q = fill.Side == '1' ? fill.BaseQty : -fill.BaseQty;
            string home = book.Account.Currency;
            if (p.Qty == 0 || Math.Sign(p.Qty) == Math.Sign(q))
            {
                p.AvgPrice = (p.AvgPrice * Math.Abs(p.Qty) + fill.Price * Math.Abs(q)) / (Math.Abs(p.Qty) + Math.Abs(q));
                fill.Opening = true;
            }
            else
            {
                decimal closed = Math.Min(Math.Abs(q), Math.Abs(p.Qty));
                decimal realized = (fill.Price - p.AvgPrice) * closed * Math.Sign(p.Qty);
                decimal realizedHome = Math.Round(Convert(realized, fill.Pair.Substring(4, 3), home), 2);
                p.Realized += realized;
                p.RealizedHome += realizedHome;
                book.Account.Balance += realizedHome;
                book.Journal.Add(new JournalEntry { Time = fill.Time, Type = "Adjustment", Amount = realizedHome, Rate = Rate(fill.Pair.Substring(4, 3), home), Currency = home, Comment = "Realized P/L " + fill.Pair, TradeId = fill.TradeId });
                if (Math.Abs(q) > Math.Abs(p.Qty)) p.AvgPrice = fill.Price;
            }
            p.Qty += q;
            if (p.Qty == 0) p.AvgPrice = 0;
            if (fill.Commission != 0)
            {
                book.Account.Balance -= fill.Commission;
                book.Journal.Add(new JournalEntry { Time = fill.Time, Type = "Adjustment", Amount = -fill.Commission, Rate = 1, Currency = home, Comment = "Commission", TradeId = fill.TradeId });
            }
            return p;
        }

        /// <summary>Two business days after the trade; one for USD/CAD.</summary>
        private static DateTime SpotDate(DateTime t, Instrument inst)
        {
            int days = inst.Pair == "USD/CAD" ? 1 : 2;
            DateTime d = t.Date;
            while (days > 0)
            {
                d = d.AddDays(1);
                if (d.DayOfWeek != DayOfWeek.Saturday && d.DayOfWeek != DayOfWeek.Sunday) days--;
            }
            return d;
        }

        private void Close(Order o, char execType, char status, string text)
        {
            o.Status = status;
            o.TransactTime = DateTime.UtcNow;
            Report(o, execType, null, text);
        }

        private void Report(Order o, char execType, Fill fill, string text)
        {
            if (execType == '0' || execType == '5') o.Status = o.CumQty > 0 ? '1' : '0';
            o.Events.Add(new OrderEvent { Time = o.TransactTime, ExecType = execType, Status = o.Status, Leaves = o.Leaves, Fill = fill });
            if (Events != null) Events.Execution(o, execType, fill, text);
        }
        #endregion
    }
}
