// Stand-in for the trading venue's servers, written from the client's calls: the web side. One HTTP
// listener answers the SOAP operations that the client's generated proxies call (document/literal,
// with the session header), in the elements those proxy classes read, the E2EE servlet, the price
// history text, the news and calendar feeds, and the help pages. Every answer is computed from the request, the
// shared Trading state and the feed file.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Security.Cryptography;
using System.Text;
using System.Threading;
using System.Web;
using System.Xml;
using System.Xml.Linq;

namespace TradingServer
{
    public class WebServer
    {
        private static readonly XNamespace Soap = "http://schemas.xmlsoap.org/soap/envelope/";
        private static readonly XNamespace Xsi = "http://www.w3.org/2001/XMLSchema-instance";
        private static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        private readonly Trading _trading;
        private readonly XElement _feeds;
        private readonly HttpListener _listener = new HttpListener();
        public readonly string BaseUrl;

        public WebServer(Trading trading, string host, int port, string feedFile)
        {
            _trading = trading;
            _feeds = XDocument.Load(feedFile).Root;
            BaseUrl = "http://" + host + ":" + port.ToString(Inv);
            _listener.Prefixes.Add(BaseUrl + "/");
        }

        public void Start()
        {
            _listener.Start();
            new Thread(() =>
            {
                while (_listener.IsListening)
                {
                    HttpListenerContext context;
                    try { context = _listener.GetContext(); }
                    catch (Exception) { break; }
                    ThreadPool.QueueUserWorkItem(_ => Serve(context));
                }
            }) { IsBackground = true }.Start();
        }

        public void Stop() { _listener.Close(); }

        private void Serve(HttpListenerContext context)
        {
            HttpListenerRequest request = context.Request;
            string path = request.Url.AbsolutePath.TrimEnd('/');
            try
            {
                if (path.EndsWith("/E2EEServlet", StringComparison.OrdinalIgnoreCase))
                    E2ee(context);
                else if (path.EndsWith("/pricehistory", StringComparison.OrdinalIgnoreCase))
                    PriceHistory(context);
                else if (path.EndsWith("/news/latest", StringComparison.OrdinalIgnoreCase))
                    Write(context.Response, 200, "text/xml", News(TimeSpan.FromHours(1)));
                else if (path.EndsWith("/news", StringComparison.OrdinalIgnoreCase))
                    Write(context.Response, 200, "text/xml", News(null));
                else if (path.EndsWith("/calendar", StringComparison.OrdinalIgnoreCase))
                    Write(context.Response, 200, "text/xml", Calendar());
                else if (path.EndsWith("/help", StringComparison.OrdinalIgnoreCase))
                    Write(context.Response, 200, "text/html", Help(request.QueryString["POINTER"]));
                else if (request.HttpMethod == "POST")
                    SoapCall(context);
                else
                    Write(context.Response, 404, "text/plain", "Not found");
            }
            catch (Exception e)
            {
                Console.WriteLine("Web: " + request.Url + ": " + e);
                try { Write(context.Response, 500, "text/plain", e.Message); } catch (Exception) { }
            }
        }

        private static void Write(HttpListenerResponse response, int status, string type, string body)
        {
            byte[] bytes = Encoding.UTF8.GetBytes(body);
            response.StatusCode = status;
            response.ContentType = type + "; charset=utf-8";
            response.ContentLength64 = bytes.Length;
            response.OutputStream.Write(bytes, 0, bytes.Length);
            response.OutputStream.Close();
        }

        #region SOAP
        private class Fault : Exception
        {
            public Fault(string message) : base(message) { }
        }

        /// <summary>Answers one SOAP call; the body's first element names the operation.</summary>
        private void SoapCall(HttpListenerContext context)
        {
            XDocument envelope = XDocument.Load(context.Request.InputStream);
            XElement body = envelope.Root.Element(Soap + "Body").Elements().First();
            XElement header = envelope.Root.Element(Soap + "Header");
            XElement session = header == null ? null : header.Elements().FirstOrDefault(e => e.Name.LocalName == "session");
            string ns = body.Name.NamespaceName;
            var call = new Call { Root = ns.Substring(0, ns.LastIndexOf('/') + 1), Request = body };
            string reply;
            try
            {
                call.User = Authorize(body.Name.LocalName, session);
                XElement result;
                lock (_trading.Lock) result = Answer(call);
                reply = new XDocument(new XElement(Soap + "Envelope", new XAttribute(XNamespace.Xmlns + "soap", Soap),
                    new XAttribute(XNamespace.Xmlns + "xsi", Xsi), new XElement(Soap + "Body", result))).ToString(SaveOptions.DisableFormatting);
                Write(context.Response, 200, "text/xml", reply);
            }
            catch (Fault f)
            {
                reply = new XDocument(new XElement(Soap + "Envelope", new XAttribute(XNamespace.Xmlns + "soap", Soap),
                    new XElement(Soap + "Body", new XElement(Soap + "Fault",
                        new XElement("faultcode", "soap:Server"), new XElement("faultstring", f.Message),
                        new XElement("detail", new XElement("error", f.Message)))))).ToString(SaveOptions.DisableFormatting);
                Write(context.Response, 500, "text/xml", reply);
            }
        }

        private class Call
        {
            public string Root;
            public XElement Request;
            public string User;
            public XNamespace Ns(string service) { return Root + service; }
        }

        /// <summary>
        /// Every call but the login and the password change (which the old password proves)
        /// carries the ticket that a login (web or FIX) gave.
        /// </summary>
        private string Authorize(string operation, XElement session)
        {
            if (operation == "loginRequest" || operation == "changePasswordRequest") return null;
            string user = _trading.UserOfSession(session == null ? null : Text(session, "sessionTicket"));
            if (user == null) throw new Fault("Invalid session: the session ticket is missing or has expired");
            return user;
        }

        private XElement Answer(Call c)
        {
            XElement r = c.Request;
            switch (r.Name.LocalName)
            {
                case "loginRequest": return Login(c);
                case "logoutRequest":
                    _trading.LogOff(c.User);
                    return new XElement(c.Ns("shared") + "logoutResponse", "Logged out " + c.User);
                case "changePasswordRequest": return ChangePassword(c);
                case "tradeSummaryRequest": return TradeSummary(c, false);
                case "tradeSummaryFollowNyRequest": return TradeSummary(c, true);
                case "tradeCommissionRequest": return Commissions(c, Texts(r, "tradeIds"), null, null);
                case "mmTradeCommissionRequest": return Commissions(c, null, Texts(r, "accountId"), r.Elements().FirstOrDefault(e => e.Name.LocalName == "requestPeriod"));
                case "securityInformationRequest":
                    return new XElement(c.Ns("userinfo") + "securityInformationResponse",
                        _trading.Data.Instruments.Select(i => PairInfo(c, c.Ns("userinfo") + "currencyPair", i)));
                case "hubInformationRequest":
                    return new XElement(c.Ns("userinfo") + "hubInformationResponse", new XElement(c.Ns("userinfo") + "hubID", _trading.Data.Hub));
                case "accountDetailsRequest":
                    {
                        Book book = OwnBook(c, Text(r, "userID"));
                        XNamespace retail = c.Ns("retail");
                        return new XElement(retail + "accountDetailsResponse", UserDetails(c, retail + "userDetails", book), AccountDetails(c, retail + "account", book));
                    }
                case "retailAccountsRequest": return RetailAccounts(c);
                case "brJournalRequest": return BrJournal(c);
                case "accountEquityReportRequest": return EquityReport(c);
                case "setUserDetailsRequest": return SetUserDetails(c);
                case "getGMTEndOfDayRequest":
                    return new XElement(c.Ns("retail") + "getGMTEndOfDayResponse", new XElement(c.Ns("retail") + "eodTime",
                        Trading.NewYorkClose(DateTime.UtcNow).AddDays(-1).ToString("yyyy-MM-ddTHH:mm:ss", Inv)));
                case "getHubMinAmountsRequest":
                    {
                        XNamespace retail = c.Ns("retail"), shared = c.Ns("shared");
                        return new XElement(retail + "getHubMinAmountsResponse",
                            new XElement(retail + "systemMinAmt", Num(_trading.Data.SystemMinAmount)),
                            _trading.Data.Instruments.Select(i => new XElement(retail + "instrumentMinAmt",
                                new XElement(retail + "instrument", new XElement(shared + "base", i.Base), new XElement(shared + "term", i.Term)),
                                new XElement(retail + "minAmount", Num(i.MinAmount)))));
                    }
                case "ordersHistoryRequest": return OrdersHistory(c);
                case "getConversionRatesRequest": return ConversionRates(c);
            }
            throw new Fault("Operation not supported: " + r.Name.LocalName);
        }

        private XElement Login(Call c)
        {
            string user = Text(c.Request, "userID");
            string ticket = _trading.LogOn(user, Text(c.Request, "password"));
            if (ticket == null) throw new Fault("authentication failure for user " + user);
            XNamespace shared = c.Ns("shared");
            return new XElement(shared + "loginResponse",
                new XElement(shared + "userID", _trading.Data.FindAccount(user).User),
                new XElement(shared + "sessionTicket", ticket),
                new XElement(shared + "webserviceSession", "true"),
                new XElement(shared + "expires", Time(DateTime.UtcNow.AddHours(12))));
        }

        private XElement ChangePassword(Call c)
        {
            Book book = _trading.BookOf(Text(c.Request, "userID"));
            if (book == null) throw new Fault("Invalid userId");
            string result = _trading.ChangePassword(book.Account, Text(c.Request, "oldPassword"), Text(c.Request, "newPassword"));
            if (result != null) throw new Fault(result);
            return new XElement(c.Ns("shared") + "changePasswordResponse", new XElement(c.Ns("shared") + "confirmPasswordChanged", "Password changed"));
        }

        /// <summary>The caller's own book, or the one of the user named in the request.</summary>
        private Book OwnBook(Call c, string user)
        {
            Book book = _trading.BookOf(string.IsNullOrEmpty(user) ? c.User : user);
            if (book == null) throw new Fault("Unknown user " + user);
            return book;
        }

        private XElement TradeSummary(Call c, bool followNy)
        {
            XElement filter = c.Request.Elements().FirstOrDefault(e => e.Name.LocalName == "filter");
            Book book = OwnBook(c, filter == null ? null : Text(filter, "userID"));
            IEnumerable<Fill> fills = Trades(book, filter, followNy);
            XNamespace trades = c.Ns("trades");
            return new XElement(trades + "tradeSummaryResponse",
                new XElement(trades + "userID", book.Account.User),
                new XElement(trades + "name", book.Account.User),
                new XElement(trades + "nbTradesFound", fills.Count()),
                fills.Select(f => Trade(c, trades + "trade", book, f)));
        }

        /// <summary>
        /// The fills that the filter lets through: the period's days run from midnight UTC, or from
        /// 17:00 New York for the follow-NY summary.
        /// </summary>
        private IEnumerable<Fill> Trades(Book book, XElement filter, bool followNy)
        {
            IEnumerable<Fill> fills = book.Fills;
            if (filter == null) return fills;
            XElement period = filter.Elements().FirstOrDefault(e => e.Name.LocalName == "summaryPeriod");
            DateTime? begin = DateOf(period, "begin"), end = DateOf(period, "end");
            Func<Fill, DateTime> day = f => followNy ? Trading.NewYorkClose(f.Time).AddHours(-17).Date : f.Time.Date;
            if (begin != null) fills = fills.Where(f => day(f) >= begin.Value);
            if (end != null) fills = fills.Where(f => day(f) <= end.Value);
            string id = Text(filter, "tradeID"), baseCcy = Text(filter, "baseCurrency"), termCcy = Text(filter, "termCurrency");
            if (!string.IsNullOrEmpty(id)) fills = fills.Where(f => f.TradeId == id);
            if (!string.IsNullOrEmpty(baseCcy)) fills = fills.Where(f => f.Pair.StartsWith(baseCcy));
            if (!string.IsNullOrEmpty(termCcy)) fills = fills.Where(f => f.Pair.EndsWith(termCcy));
            decimal? min = DecimalOf(filter, "minAmount"), max = DecimalOf(filter, "maxAmount");
            if (min != null) fills = fills.Where(f => f.DealtAmount >= min);
            if (max != null) fills = fills.Where(f => f.DealtAmount <= max);
            return fills.ToList();
        }

        private XElement Trade(Call c, XName name, Book book, Fill f)
        {
            XNamespace trades = c.Ns("trades"), shared = c.Ns("shared");
            return new XElement(name,
                new XElement(trades + "tradeId", f.TradeId),
                new XElement(trades + "tradeDateTime", Time(f.Time)),
                new XElement(trades + "tradeDate", Day(f.Time)),
                new XElement(trades + "currencyPair", new XElement(shared + "base", f.Pair.Substring(0, 3)), new XElement(shared + "term", f.Pair.Substring(4, 3))),
                new XElement(trades + "type", "SP"),
                new XElement(trades + "party", book.Account.User),
                new XElement(trades + "partyUserId", f.Order.Trader ?? book.Account.User),
                new XElement(trades + "counterparty", _trading.Data.Hub),
                new XElement(trades + "buySell", f.Side == '1' ? "BUY" : "SELL"),
                new XElement(trades + "valueDate", Day(f.ValueDate)),
                new XElement(trades + "dealtCurrency", f.DealtCurrency),
                new XElement(trades + "amount", Num(f.DealtAmount)),
                new XElement(trades + "contraAmount", Num(f.ContraAmount)),
                new XElement(trades + "rate", Num(f.Price)),
                new XElement(trades + "tenor", "SP"),
                new XElement(trades + "status", "ACCEPTED"),
                new XElement(trades + "howCreated", "EXECUTION"),
                new XElement(trades + "customerTradeId", f.Order.ClOrdId),
                new XElement(trades + "positionId", f.PositionId),
                new XElement(trades + "positionType", f.Opening ? "OPENING" : "CLOSING"));
        }

        private XElement Commissions(Call c, List<string> tradeIds, List<string> accounts, XElement period)
        {
            XNamespace trades = c.Ns("trades");
            var found = new List<Tuple<Book, Fill>>();
            var errors = new List<string>();
            if (tradeIds != null)
            {
                foreach (string id in tradeIds)
                {
                    Book book = _trading.Books.FirstOrDefault(b => b.Fills.Any(f => f.TradeId == id));
                    if (book == null) errors.Add(id);
                    else found.Add(Tuple.Create(book, book.Fills.First(f => f.TradeId == id)));
                }
            }
            else
            {
                DateTime? begin = DateOf(period, "begin"), end = DateOf(period, "end");
                foreach (Book book in (accounts == null || accounts.Count == 0 ? new[] { OwnBook(c, null) } : accounts.Select(a => OwnBook(c, a))))
                    found.AddRange(book.Fills.Where(f => (begin == null || f.Time.Date >= begin) && (end == null || f.Time.Date <= end)).Select(f => Tuple.Create(book, f)));
            }
            return new XElement(trades + "tradeCommissionResponse",
                found.Select(t => new XElement(trades + "commissionDetails",
                    new XElement(trades + "tradeId", t.Item2.TradeId),
                    new XElement(trades + "commissionAmount", Num(t.Item2.Commission)),
                    new XElement(trades + "commissionCurrency", t.Item1.Account.Currency),
                    new XElement(trades + "commissionDescription", "Commission of " + Num(_trading.Data.CommissionPerMillion) + " a million"),
                    new XElement(trades + "effectDate", Day(t.Item2.Time)),
                    new XElement(trades + "transDate", Time(t.Item2.Time)),
                    new XElement(trades + "commissionType", "HOUSE_COMMISSION"))),
                errors.Select(id => new XElement(trades + "commissionError", new XElement(trades + "tradeId", id), new XElement(trades + "errorReason", "Unknown trade " + id))));
        }

        private XElement PairInfo(Call c, XName name, Instrument i)
        {
            XNamespace userinfo = c.Ns("userinfo"), shared = c.Ns("shared");
            return new XElement(name,
                new XElement(userinfo + "currencyPair", new XElement(shared + "base", i.Base), new XElement(shared + "term", i.Term)),
                new XElement(userinfo + "pipValue", Num(i.Pip)),
                new XElement(userinfo + "decimalPlaces", i.Digits - 1),
                new XElement(userinfo + "bigFigureDecimalPlaces", Math.Max(0, i.Digits - 3)),
                new XElement(userinfo + "roundingMethod", "None"));
        }

        private XElement UserDetails(Call c, XName name, Book book)
        {
            XNamespace retail = c.Ns("retail");
            Account a = book.Account;
            return new XElement(name,
                new XElement(retail + "userID", a.User),
                new XElement(retail + "partyID", a.User),
                new XElement(retail + "name", a.User),
                new XElement(retail + "notificationEnabled", Bool(!string.IsNullOrEmpty(a.Email))),
                new XElement(retail + "notificationEmail", a.Email),
                new XElement(retail + "notificationSmsNo", a.Sms));
        }

        private XElement AccountDetails(Call c, XName name, Book book)
        {
            XNamespace retail = c.Ns("retail"), shared = c.Ns("shared");
            Account a = book.Account;
            return new XElement(name,
                new XElement(retail + "accountID", a.User),
                new XElement(retail + "partyID", a.User),
                new XElement(retail + "enabled", "true"),
                new XElement(retail + "homeCurrency", a.Currency),
                new XElement(retail + "tradingMode", "NET"),
                new XElement(retail + "accountType", "MARGIN"),
                new XElement(retail + "email", a.Email),
                new XElement(retail + "marginGroup",
                    new XElement(retail + "groupId", "DEFAULT"),
                    new XElement(retail + "defaultMarginRate", Num(_trading.Data.MarginRate)),
                    _trading.Data.Instruments.Select(i => new XElement(retail + "marginRate",
                        new XElement(shared + "base", i.Base), new XElement(shared + "term", i.Term), new XElement(shared + "rate", Num(_trading.Data.MarginRate))))),
                new XElement(retail + "commissionsEnabled", Bool(_trading.Data.CommissionPerMillion != 0)),
                new XElement(retail + "commissionGrName", "DEFAULT"));
        }

        private XElement Balance(Call c, XName name, Book book)
        {
            XNamespace shared = c.Ns("shared");
            Account a = book.Account;
            decimal equity = _trading.Equity(book);
            decimal margin = _trading.Margin(book);
            return new XElement(name,
                new XElement(shared + "accountID", a.User),
                new XElement(shared + "partyID", a.User),
                new XElement(shared + "homeCurrency", a.Currency),
                new XElement(shared + "accountStatus", "Enabled"),
                new XElement(shared + "openingCashDeposit", Num(a.StartBalance)),
                new XElement(shared + "accountBalance", Num(a.Balance)),
                new XElement(shared + "accountEquityRatio", Num(margin == 0 ? 0 : Math.Round(equity / margin * 100, 2))),
                book.Positions.Values.Where(p => p.Qty != 0).Select(p => PositionElement(c, shared + "position", book, p)));
        }

        private XElement PositionElement(Call c, XName name, Book book, Position p)
        {
            XNamespace shared = c.Ns("shared");
            string home = book.Account.Currency, b = p.Pair.Substring(0, 3), t = p.Pair.Substring(4, 3);
            return new XElement(name,
                new XElement(shared + "positionId", p.Id),
                new XElement(shared + "baseCurrency", b),
                new XElement(shared + "termCurrency", t),
                new XElement(shared + "positionSize", Num(p.Qty)),
                new XElement(shared + "unrealizedPL", Num(Math.Round(_trading.Unrealized(book, p), 2))),
                new XElement(shared + "realizedPL", Num(Math.Round(p.Realized, 2))),
                new XElement(shared + "realizedPLHome", Num(p.RealizedHome)),
                new XElement(shared + "marginRequirement", Num(Math.Round(_trading.MarginRequired(book, p), 2))),
                new XElement(shared + "marginRate", Num(_trading.Data.MarginRate)),
                new XElement(shared + "averageRate", Num(p.AvgPrice)),
                new XElement(shared + "baseTermsRate", Num(_trading.Rate(b, t))),
                new XElement(shared + "termsHomeRate", Num(_trading.Rate(t, home))),
                new XElement(shared + "baseHomeRate", Num(_trading.Rate(b, home))));
        }

        private XElement RetailAccounts(Call c)
        {
            XNamespace retail = c.Ns("retail");
            XElement r = c.Request;
            List<string> users = Texts(r, "requestedUserID");
            if (users.Count == 0)
            {
                // No user named: the caller, then the accounts it manages.
                users.Add(c.User);
                users.AddRange(_trading.Data.Managed(c.User).Select(a => a.User));
            }
            XElement type = r.Elements().FirstOrDefault(e => e.Name.LocalName == "dataType");
            Func<string, bool> wants = n => type == null || Text(type, n) == "true";
            XElement filter = r.Elements().FirstOrDefault(e => e.Name.LocalName == "tradeSummaryFilter");
            XElement brPeriod = r.Elements().FirstOrDefault(e => e.Name.LocalName == "brDataPeriod");
            // A dealing-desk manager is listed as the money manager of its accounts, then once more
            // under its own user type, which the client keeps as the last one given.
            Func<Account, bool> desk = a => a.Type == "DealingDeskManager";
            return new XElement(retail + "retailAccountsResponse", users.Select(u =>
            {
                Book book = OwnBook(c, u);
                Account a = book.Account;
                List<Fill> fills = Trades(book, filter, false).ToList();
                return new XElement(retail + "account", new XAttribute("userID", a.User),
                    new XElement(retail + "userType", desk(a) ? "Portfolio_Bank_User" : a.Type),
                    wants("userDetails") ? UserDetails(c, retail + "userDetails", book) : null,
                    wants("accountDetails") ? AccountDetails(c, retail + "accountDetails", book) : null,
                    wants("balanceInformation") ? Balance(c, retail + "balanceInformation", book) : null,
                    wants("resourceName") ? new XElement(retail + "resourceName", _trading.Data.Hub) : null,
                    wants("securityInformation") ? new XElement(retail + "securityInformation", _trading.Data.Instruments.Select(i => PairInfo(c, retail + "currencyPair", i))) : null,
                    wants("tradeSummary") ? new XElement(retail + "tradeSummary", new XElement(retail + "nbTradesFound", fills.Count), fills.Select(f => Trade(c, retail + "trade", book, f))) : null,
                    wants("brJournal") ? new XElement(retail + "brJournal", JournalBody(c, retail, book, brPeriod)) : null);
            }), users.Select(u => OwnBook(c, u).Account).Where(desk).Select(a =>
                new XElement(retail + "account", new XAttribute("userID", a.User), new XElement(retail + "userType", a.Type))));
        }

        private XElement BrJournal(Call c)
        {
            XNamespace retail = c.Ns("retail"), shared = c.Ns("shared");
            XElement account = c.Request.Elements().FirstOrDefault(e => e.Name.LocalName == "account");
            XElement period = c.Request.Elements().FirstOrDefault(e => e.Name.LocalName == "requestPeriod");
            Book book = OwnBook(c, account == null ? null : Text(account, "userID") ?? Text(account, "accountID"));
            return new XElement(retail + "brJournalResponse",
                new XElement(retail + "account", new XElement(shared + "userID", book.Account.User), new XElement(shared + "accountID", book.Account.User)),
                period == null ? null : new XElement(retail + "requestPeriod", period.Elements().Select(e => new XElement(shared + e.Name.LocalName, e.Value))),
                JournalBody(c, retail, book, period));
        }

        /// <summary>The start balance before the period and the cash entries within it, newest first.</summary>
        private IEnumerable<XElement> JournalBody(Call c, XNamespace ns, Book book, XElement period)
        {
            XNamespace shared = c.Ns("shared");
            DateTime? begin = DateOf(period, "begin"), end = DateOf(period, "end");
            decimal start = book.Journal.Where(j => begin != null && j.Time.Date < begin).Sum(j => j.Amount);
            yield return new XElement(ns + "startBalance", Num(start));
            foreach (JournalEntry j in book.Journal.Where(j => (begin == null || j.Time.Date >= begin) && (end == null || j.Time.Date <= end)).Reverse())
            {
                yield return new XElement(ns + "journalEntry",
                    new XElement(shared + "type", j.Type),
                    new XElement(shared + "effectiveDate", Day(j.Time)),
                    new XElement(shared + "amount", Num(j.Amount)),
                    new XElement(shared + "rate", Num(j.Rate)),
                    new XElement(shared + "currency", j.Currency),
                    new XElement(shared + "comment", j.Comment),
                    j.TradeId == null ? null : new XElement(shared + "tradeId", j.TradeId),
                    new XElement(shared + "timestamp", Time(j.Time)));
            }
        }

        /// <summary>
        /// Balances at the start and end of the period from the cash journal; the positions and
        /// unrealized P/L are the current ones.
        /// </summary>
        private XElement EquityReport(Call c)
        {
            XNamespace retail = c.Ns("retail"), shared = c.Ns("shared");
            XElement period = c.Request.Elements().FirstOrDefault(e => e.Name.LocalName == "requestPeriod");
            Book book = OwnBook(c, Text(c.Request, "accountID"));
            DateTime? begin = DateOf(period, "begin"), end = DateOf(period, "end");
            List<JournalEntry> before = book.Journal.Where(j => begin != null && j.Time.Date < begin).ToList();
            List<JournalEntry> within = book.Journal.Where(j => (begin == null || j.Time.Date >= begin) && (end == null || j.Time.Date <= end)).ToList();
            decimal beginning = before.Sum(j => j.Amount), ending = beginning + within.Sum(j => j.Amount);
            decimal unrealized = book.Positions.Values.Sum(p => _trading.Unrealized(book, p));
            decimal margin = _trading.Margin(book);
            long runTime = (long)(DateTime.UtcNow - new DateTime(1970, 1, 1)).TotalMilliseconds;
            Func<string, decimal> sum = comment => within.Where(j => j.Comment != null && j.Comment.StartsWith(comment)).Sum(j => j.Amount);
            return new XElement(retail + "accountEquityReportResponse",
                new XElement(retail + "runTime", runTime),
                new XElement(retail + "accountEquityReport",
                    new XElement(shared + "accountID", book.Account.User),
                    period == null ? null : new XElement(shared + "returnPeriod", period.Elements().Select(e => new XElement(shared + e.Name.LocalName, e.Value))),
                    new XElement(shared + "runTime", runTime),
                    new XElement(shared + "beginningBalance", Num(beginning)),
                    new XElement(shared + "beginningEquity", Num(beginning)),
                    new XElement(shared + "beginningMarginRequired", Num(0)),
                    new XElement(shared + "endingBalance", Num(ending)),
                    new XElement(shared + "endingEquity", Num(Math.Round(ending + unrealized, 2))),
                    new XElement(shared + "endingMarginRequired", Num(Math.Round(margin, 2))),
                    new XElement(shared + "endingFreeCash", Num(Math.Round(ending + unrealized - margin, 2))),
                    new XElement(shared + "totalDeposits", Num(sum("Opening balance"))),
                    new XElement(shared + "totalWithdrawals", Num(0)),
                    new XElement(shared + "totalRealizedPL", Num(sum("Realized"))),
                    new XElement(shared + "totalUnrealizedPL", Num(Math.Round(unrealized, 2))),
                    new XElement(shared + "totalMarketToMarketPL", Num(Math.Round(sum("Realized") + unrealized, 2))),
                    new XElement(shared + "totalCommission", Num(-sum("Commission"))),
                    new XElement(shared + "totalRollInterest", Num(0)),
                    new XElement(shared + "totalCashInterest", Num(0)),
                    new XElement(shared + "currency", book.Account.Currency),
                    book.Positions.Values.Where(p => p.Qty != 0).Select(p => PositionElement(c, shared + "position", book, p))));
        }

        private XElement SetUserDetails(Call c)
        {
            XNamespace retail = c.Ns("retail");
            Book book = OwnBook(c, Text(c.Request, "userID"));
            XElement details = c.Request.Elements().FirstOrDefault(e => e.Name.LocalName == "notificationDetails");
            bool updated = details != null;
            if (updated)
            {
                book.Account.Email = Text(details, "notificationEmail") ?? "";
                book.Account.Sms = Text(details, "notificationSmsNo") ?? "";
            }
            return new XElement(retail + "setUserDetailsResponse",
                new XElement(retail + "updated", Bool(updated)),
                new XElement(retail + "notificationDetails",
                    new XElement(retail + "notificationEmail", book.Account.Email),
                    new XElement(retail + "notificationSmsNo", book.Account.Sms)));
        }

        /// <summary>Every event of the caller's orders within the period, one element each.</summary>
        private XElement OrdersHistory(Call c)
        {
            XNamespace oh = c.Ns("orderhistory");
            XElement period = c.Request.Elements().FirstOrDefault(e => e.Name.LocalName == "dtPeriod");
            DateTime? begin = TimeOf(period, "begin"), end = TimeOf(period, "end");
            Book book = OwnBook(c, null);
            var events = new List<XElement>();
            foreach (Order o in book.Orders)
                foreach (OrderEvent e in o.Events.Where(e => (begin == null || e.Time >= begin) && (end == null || e.Time <= end)))
                    events.Add(OrderEventElement(c, o, e));
            return new XElement(oh + "ordersHistoryResponse", new XElement(oh + "success",
                new XElement(oh + "truncated", "false"), events));
        }

        // The history's enumerations as the client's proxy reads them, by exec type and status.
        private static readonly Dictionary<char, string> EventTypes = new Dictionary<char, string>
        { { '0', "NewOrd" }, { 'F', "Filled" }, { '4', "Cancelled" }, { '5', "Replaced" }, { 'C', "Expired" }, { '8', "NewOrd" } };
        private static readonly Dictionary<char, string> OrderStates = new Dictionary<char, string>
        { { '0', "NEW_ORD" }, { '1', "PartiallyFilled" }, { '2', "Filled" }, { '4', "Canceled" }, { '8', "Rejected" }, { 'C', "Expired" } };

        private XElement OrderEventElement(Call c, Order o, OrderEvent e)
        {
            XNamespace oh = c.Ns("orderhistory");
            string type = o.Type == 'C' || o.Type == 'T' ? "MarketOE" : o.Type == '3' ? "StopOE" : o.Type == '4' ? "StopLimitOE"
                : o.Type == 'V' ? "TrailingStopOE" : o.Type == 'W' ? "OcoOE" : o.Type == 'X' ? "IfDoneOE" : o.Type == 'Y' ? "IfDoneOcoOE" : "LimitOE";
            Instrument inst = _trading.Data.FindInstrument(o.Pair);
            var x = new XElement(oh + "orders", new XAttribute(Xsi + "type", type), new XAttribute(XNamespace.Xmlns + "oh", oh),
                new XElement(oh + "transTime", Time(e.Time)),
                new XElement(oh + "ET", EventTypes[e.ExecType]),
                new XElement(oh + "partyID", o.Account),
                new XElement(oh + "ordID", o.OrderId),
                new XElement(oh + "clOrdID", o.ClOrdId),
                new XElement(oh + "OS", OrderStates[e.Status]),
                new XElement(oh + "instr", new XAttribute(Xsi + "type", "oh:FxInstrument"),
                    new XElement(oh + "base", o.Pair.Substring(0, 3)), new XElement(oh + "term", o.Pair.Substring(4, 3)), new XElement(oh + "tenor", "SP")),
                new XElement(oh + "buySell", o.Side == '1' ? "BUY" : "SELL"),
                new XElement(oh + "baseSpec", Bool(inst == null || o.Currency == inst.Base)),
                new XElement(oh + "amt", Num(o.Qty)),
                new XElement(oh + "availAmt", Num(e.Leaves)),
                new XElement(oh + "submitDate", Time(o.SubmitTime)),
                new XElement(oh + "exp", new XElement(c.Ns("shared") + "expirationType", o.ExpireSpan != null ? "GOOD_FOR_SECONDS"
                    : o.Tif == '3' || o.Tif == '4' ? "IMMEDIATE_OR_CANCEL" : o.Tif == '6' ? "GOOD_TO_TIME" : "GOOD_TO_CANCEL")),
                e.Fill == null ? null : new XElement(oh + "posId", e.Fill.PositionId),
                e.Fill == null ? null : new XElement(oh + "trd",
                    new XElement(oh + "id", e.Fill.TradeId),
                    new XElement(oh + "tradeDate", Day(e.Fill.Time)),
                    new XElement(oh + "tradeTime", Time(e.Fill.Time)),
                    new XElement(oh + "valDate", Day(e.Fill.ValueDate)),
                    new XElement(oh + "amt", Num(e.Fill.DealtAmount)),
                    new XElement(oh + "rate", Num(e.Fill.Price)),
                    new XElement(oh + "ag", "false")));
            switch (type)
            {
                case "LimitOE":
                    x.Add(new XElement(oh + "rate", Num(o.Price ?? 0)));
                    break;
                case "StopOE":
                case "StopLimitOE":
                case "TrailingStopOE":
                    x.Add(new XElement(oh + "stopRate", Num(o.StopPx ?? 0)), new XElement(oh + "priceSide", StopSide(o.Side, o.StopSide)));
                    if (type == "StopLimitOE") x.Add(new XElement(oh + "limitRate", Num(o.Price ?? 0)));
                    if (type == "TrailingStopOE") x.Add(new XElement(oh + "trailBy", Num(o.TrailBy ?? 0)), new XElement(oh + "slippage", (int)(o.MaxSlippage ?? 0)));
                    break;
                case "OcoOE":
                    x.Add(new XElement(oh + "l1LimitRate", Num(o.Leg1Limit ?? 0)),
                        new XElement(oh + "l2OT", o.Leg2Type == '4' ? "STOP_LIMIT" : "STOP"),
                        o.Leg2Limit == null ? null : new XElement(oh + "l2LimitRate", Num(o.Leg2Limit.Value)),
                        new XElement(oh + "l2StopRate", Num(o.Leg2Stop ?? 0)),
                        new XElement(oh + "l2StopSide", StopSide(o.Side, o.Leg2StopSide)),
                        new XElement(oh + "l2BuySell", o.Side == '1' ? "BUY" : "SELL"));
                    break;
                case "IfDoneOE":
                case "IfDoneOcoOE":
                    // The first leg, the leg of a fill (an OCO pair's legs are the third), then the second leg or OCO pair on the amount still open.
                    string side = o.ThenSide == '1' ? "BUY" : "SELL", open = Num(o.Done && o.IsOpen ? o.CumQty - o.ThenCumQty : 0);
                    x.Add(new XElement(oh + "l1OT", LegType(o.Leg1Type)),
                        o.Price == null ? null : new XElement(oh + "l1LimitRate", Num(o.Price.Value)),
                        o.StopPx == null ? null : new XElement(oh + "l1StopRate", Num(o.StopPx.Value)),
                        o.StopPx == null ? null : new XElement(oh + "l1StopSide", StopSide(o.Side, o.StopSide)),
                        e.Fill == null ? null : new XElement(oh + "leg", e.Fill.Leg == 0 ? "Leg1" : type == "IfDoneOE" ? "Leg2" : e.Fill.Leg == 1 ? "Leg3OcoFirstLeg" : "Leg3OcoSecondLeg"));
                    if (type == "IfDoneOE")
                        x.Add(new XElement(oh + "l2OT", LegType(o.ThenType)), new XElement(oh + "l2BuySell", side),
                            o.ThenLimit == null ? null : new XElement(oh + "l2LimitRate", Num(o.ThenLimit.Value)),
                            o.ThenStop == null ? null : new XElement(oh + "l2StopRate", Num(o.ThenStop.Value)),
                            o.ThenStop == null ? null : new XElement(oh + "l2StopSide", StopSide(o.ThenSide, o.ThenStopSide)),
                            new XElement(oh + "l2AvailAmt", open));
                    else
                        x.Add(new XElement(oh + "ocoL1BuySell", side), new XElement(oh + "ocoL1LimitRate", Num(o.Leg1Limit ?? 0)), new XElement(oh + "ocoL1AvailAmt", open),
                            new XElement(oh + "ocoL2OT", o.Leg2Type == '4' ? "STOP_LIMIT" : "STOP"), new XElement(oh + "ocoL2BuySell", side),
                            o.Leg2Limit == null ? null : new XElement(oh + "ocoL2LimitRate", Num(o.Leg2Limit.Value)),
                            new XElement(oh + "ocoL2StopRate", Num(o.Leg2Stop ?? 0)),
                            new XElement(oh + "ocoL2StopSide", StopSide(o.ThenSide, o.Leg2StopSide)),
                            new XElement(oh + "ocoL2AvailAmt", open));
                    break;
            }
            return x;
        }

        private static string LegType(char type)
        {
            return type == 'C' ? "MARKET" : type == '3' ? "STOP" : type == '4' ? "STOP_LIMIT" : "LIMIT";
        }

        private static string StopSide(char side, int stopSide)
        {
            return stopSide == 1 || (stopSide == 0 && side == '2') ? "BID" : "OFFER";
        }

        /// <summary>Every pair's mid at 17:00 New York on the asked date, or now for today.</summary>
        private XElement ConversionRates(Call c)
        {
            XNamespace hub = c.Ns("hubretail");
            DateTime date = DateOf(c.Request, "date") ?? DateTime.UtcNow.Date;
            DateTime at = Trading.NewYorkClose(date.AddHours(12));
            return new XElement(hub + "getConversionRatesResponse", _trading.Data.Instruments.Select(i => new XElement(hub + "conversionRate",
                new XElement(hub + "tradeDate", Day(date)),
                new XElement(hub + "currencyPair", i.Pair),
                new XElement(hub + "rate", Num(_trading.Market.MidAt(i.Pair, at))),
                new XElement(hub + "conversionType", "CLOSE_VWAP"))));
        }
        #endregion

        #region Plain HTTP
        /// <summary>Answers "username=" with the user's public key and salt, one a line.</summary>
        private void E2ee(HttpListenerContext context)
        {
            string body = new StreamReader(context.Request.InputStream).ReadToEnd();
            string user = HttpUtility.ParseQueryString(body)["username"];
            string[] parameters = _trading.E2eeParameters(user);
            if (parameters == null) Write(context.Response, 404, "text/plain", "Unknown user");
            else Write(context.Response, 200, "text/plain", parameters[0] + "\n" + parameters[1] + "\n");
        }

        /// <summary>
        /// GET ?base=EUR&amp;term=USD&amp;from=yyyyMMddHHmm&amp;to=yyyyMMddHHmm&amp;interval=minutes
        /// (or ONE_MIN, FIVE_MIN, THIRTY_MIN, ONE_HOUR, ONE_DAY, HIGH_LOW, WEEK), times in UTC: a
        /// header line, then "yyyyMMdd,HHmm,open,low,high,close" a bar, lines joined by LF.
        /// </summary>
        private void PriceHistory(HttpListenerContext context)
        {
            string auth = context.Request.Headers["Authorization"];
            if (auth != null && auth.StartsWith("Basic "))
            {
                string pair = Encoding.UTF8.GetString(Convert.FromBase64String(auth.Substring(6)));
                // The login that the client is given in its user properties.
                Func<string, string> property = k => _trading.Data.Properties.FirstOrDefault(p => p.Key == k).Value;
                if (pair != property("VIKING_PRICE_HISTORY_USERNAME") + ":" + property("VIKING_PRICE_HISTORY_PASSWORD"))
                {
                    Write(context.Response, 401, "text/plain", "Unauthorized");
                    return;
                }
            }
            var q = context.Request.QueryString;
            string symbol = q["pair"] ?? q["base"] + "/" + q["term"];
            Instrument inst = _trading.Data.FindInstrument(symbol);
            int minutes = Interval(q["interval"]);
            DateTime from, to;
            if (inst == null || minutes <= 0 || !ParseStamp(q["from"], out from) || !ParseStamp(q["to"], out to))
            {
                Write(context.Response, 400, "text/plain", "Expected base, term, from, to (yyyyMMddHHmm, UTC) and interval");
                return;
            }
            string format = "F" + inst.Digits.ToString(Inv);
            var lines = new List<string> { "Date,Time,Open,Low,High,Close" };
            foreach (Bar b in _trading.Market.History(inst.Pair, from, to, minutes))
            {
                lines.Add(b.Time.ToString("yyyyMMdd,HHmm", Inv) + "," + b.Open.ToString(format, Inv) + "," + b.Low.ToString(format, Inv) + ","
                    + b.High.ToString(format, Inv) + "," + b.Close.ToString(format, Inv));
            }
            Write(context.Response, 200, "text/plain", string.Join("\n", lines));
        }

        private static int Interval(string s)
        {
            switch ((s ?? "").ToUpperInvariant())
            {
                case "ONE_MIN": return 1;
                case "FIVE_MIN": return 5;
                case "THIRTY_MIN": return 30;
                case "ONE_HOUR": return 60;
                case "ONE_DAY":
                case "HIGH_LOW": return 1440;
                case "WEEK": return 10080;
            }
            int n;
            return int.TryParse(s, NumberStyles.Integer, Inv, out n) ? n : 0;
        }

        private static bool ParseStamp(string s, out DateTime t)
        {
            bool ok = DateTime.TryParseExact(s ?? "", new[] { "yyyyMMddHHmm", "yyyyMMddHHmmss", "yyyyMMdd" }, Inv, DateTimeStyles.AdjustToUniversal | DateTimeStyles.AssumeUniversal, out t);
            t = DateTime.SpecifyKind(t, DateTimeKind.Utc);
            return ok;
        }

        /// <summary>RSS items published by now (or within the last span), newest first.</summary>
        private string News(TimeSpan? within)
        {
            DateTime now = DateTime.UtcNow;
            var items = _feeds.Elements("news")
                .Select((n, i) => new { n, i, time = _trading.Market.Start.AddMinutes(-(double)n.Attribute("minutesAgo")) })
                .Where(x => x.time <= now && (within == null || x.time >= now - within.Value))
                .OrderByDescending(x => x.time);
            var rss = new XElement("rss", new XAttribute("version", "2.0"), new XElement("channel",
                new XElement("title", _trading.Data.Hub + " news"),
                items.Select(x => new XElement("item",
                    new XElement("title", HttpUtility.UrlEncode((string)x.n.Attribute("title"))),
                    new XElement("link", "news/" + x.i.ToString(Inv)),
                    new XElement("guid", HttpUtility.UrlEncode("news-" + x.i.ToString(Inv))),
                    new XElement("pubDate", x.time.ToString("R", Inv)),
                    new XElement("description", (string)x.n.Attribute("description"))))));
            // One element a line, as feeds are written.
            return rss.ToString();
        }

        /// <summary>The events as rows of Date, Time (UTC), Country, Indicator, Forecast, Previous and RecordID.</summary>
        private string Calendar()
        {
            var rows = _feeds.Elements("event").Select((e, i) =>
            {
                DateTime t = _trading.Market.Start.AddHours((double)e.Attribute("hoursFromStart"));
                return new XElement("Event",
                    new XElement("Date", t.ToString("MM/dd/yyyy", Inv)),
                    new XElement("Time", t.ToString("HH:mm", Inv)),
                    new XElement("Country", (string)e.Attribute("country")),
                    new XElement("Indicator", (string)e.Attribute("indicator")),
                    new XElement("Forecast", (string)e.Attribute("forecast")),
                    new XElement("Previous", (string)e.Attribute("previous")),
                    new XElement("RecordID", "event-" + i.ToString(Inv)));
            });
            return new XElement("Calendar", rows).ToString(SaveOptions.DisableFormatting);
        }

        /// <summary>The help page of the topic asked for (POINTER: topic numbers joined by dots), or of the contents.</summary>
        private string Help(string pointer)
        {
            string title = string.IsNullOrEmpty(pointer) ? "Help contents" : "Help topic " + pointer;
            return new XElement("html", new XElement("head", new XElement("title", title)),
                new XElement("body", new XElement("h1", title))).ToString(SaveOptions.DisableFormatting);
        }
        #endregion

        #region Values
        private static string Text(XElement parent, string name)
        {
            XElement e = parent.Elements().FirstOrDefault(x => x.Name.LocalName == name);
            return e == null ? null : e.Value;
        }

        private static List<string> Texts(XElement parent, string name)
        {
            return parent.Elements().Where(x => x.Name.LocalName == name).Select(x => x.Value).ToList();
        }

        private static DateTime? DateOf(XElement parent, string name)
        {
            string s = parent == null ? null : Text(parent, name);
            if (string.IsNullOrEmpty(s)) return null;
            return XmlConvert.ToDateTime(s, XmlDateTimeSerializationMode.Unspecified).Date;
        }

        private static DateTime? TimeOf(XElement parent, string name)
        {
            string s = parent == null ? null : Text(parent, name);
            if (string.IsNullOrEmpty(s)) return null;
            return XmlConvert.ToDateTime(s, XmlDateTimeSerializationMode.Utc);
        }

        private static decimal? DecimalOf(XElement parent, string name)
        {
            string s = Text(parent, name);
            return string.IsNullOrEmpty(s) ? (decimal?)null : decimal.Parse(s, Inv);
        }

        private static string Num(decimal d) { return d.ToString(Inv); }
        private static string Bool(bool b) { return b ? "true" : "false"; }
        private static string Day(DateTime t) { return t.ToString("yyyy-MM-dd", Inv); }
        private static string Time(DateTime t) { return t.ToString("yyyy-MM-ddTHH:mm:ss.fffZ", Inv); }
        #endregion
    }
}
