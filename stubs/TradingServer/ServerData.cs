// Stand-in for the trading venue's servers, written from the client's calls: the accounts (with
// their own user properties), instruments, hub minimum amounts and user properties read from the
// server's data file.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Xml.Linq;

namespace TradingServer
{
    public class Account
    {
        public string User;
        public string Password;
        public decimal Balance;
        public decimal StartBalance;
        public string Currency;
        public string Type;
        public bool AgreementRequired;
        public string Email;
        public string Sms;
        public string Manager;
        public DateTime? LastLogon;
        public List<string> Routes = new List<string>();
        public Dictionary<string, string> Properties = new Dictionary<string, string>();
    }

    public class Instrument
    {
        public string Pair;
        public int Digits;
        public decimal StartBid;
        public decimal StartOffer;
        public decimal MinAmount;
        public string Base { get { return Pair.Substring(0, 3); } }
        public string Term { get { return Pair.Substring(4, 3); } }
        /// <summary>One pip is the second-last digit: 0.0001 for 5 digits, 0.01 for 3.</summary>
        public decimal Pip { get { return (decimal)Math.Pow(10, -(Digits - 1)); } }
    }

    public class ServerData
    {
        public int Seed;
        public string Hub;
        public string CompanyId;
        public decimal SystemMinAmount;
        public decimal MarginRate;
        public decimal CommissionPerMillion;
        public decimal QuoteSize;
        public List<Account> Accounts = new List<Account>();
        public List<Instrument> Instruments = new List<Instrument>();
        public List<KeyValuePair<string, string>> Properties = new List<KeyValuePair<string, string>>();

        public static ServerData Load(string path)
        {
            XElement root = XDocument.Load(path).Root;
            var data = new ServerData
            {
                Seed = (int)Num(root, "seed", 1),
                Hub = (string)root.Attribute("hub") ?? "HUB",
                CompanyId = (string)root.Attribute("companyId") ?? "",
                SystemMinAmount = Num(root, "systemMinAmount", 1000),
                MarginRate = Num(root, "marginRate", 0.02m),
                CommissionPerMillion = Num(root, "commissionPerMillion", 0),
                QuoteSize = Num(root, "quoteSize", 1000000)
            };
            foreach (XElement a in root.Elements("account"))
            {
                decimal balance = Num(a, "balance", 0);
                data.Accounts.Add(new Account
                {
                    User = (string)a.Attribute("user"),
                    Password = (string)a.Attribute("password"),
                    Balance = balance,
                    StartBalance = balance,
                    Currency = (string)a.Attribute("currency") ?? "USD",
                    Type = (string)a.Attribute("type") ?? "Trading_User",
                    AgreementRequired = (string)a.Attribute("agreement") == "true",
                    Email = (string)a.Attribute("email") ?? "",
                    Sms = (string)a.Attribute("sms") ?? "",
                    Manager = (string)a.Attribute("manager"),
                    Routes = ((string)a.Attribute("routes") ?? "").Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries).ToList()
                });
                foreach (XElement p in a.Elements("property")) data.Accounts.Last().Properties[(string)p.Attribute("key")] = (string)p.Attribute("value");
            }
            // A money manager's balance is the sum of the balances of the accounts that it manages.
            foreach (Account m in data.Accounts)
            {
                List<Account> managed = data.Managed(m.User);
                if (managed.Count > 0) m.Balance = m.StartBalance = managed.Sum(a => a.Balance);
            }
            foreach (XElement i in root.Elements("instrument"))
            {
                data.Instruments.Add(new Instrument
                {
                    Pair = (string)i.Attribute("pair"),
                    Digits = (int)Num(i, "digits", 5),
                    StartBid = Num(i, "bid", 1),
                    StartOffer = Num(i, "offer", 1),
                    MinAmount = Num(i, "minAmount", data.SystemMinAmount)
                });
            }
            foreach (XElement p in root.Elements("property"))
            {
                data.Properties.Add(new KeyValuePair<string, string>((string)p.Attribute("key"), (string)p.Attribute("value")));
            }
            return data;
        }

        public Account FindAccount(string user)
        {
            return Accounts.FirstOrDefault(a => string.Equals(a.User, user, StringComparison.OrdinalIgnoreCase));
        }

        /// <summary>The accounts whose manager is the user.</summary>
        public List<Account> Managed(string user)
        {
            return Accounts.Where(a => string.Equals(a.Manager, user, StringComparison.OrdinalIgnoreCase)).ToList();
        }

        public Instrument FindInstrument(string pair)
        {
            return Instruments.FirstOrDefault(i => i.Pair == pair);
        }

        private static decimal Num(XElement e, string name, decimal fallback)
        {
            string s = (string)e.Attribute(name);
            return s == null ? fallback : decimal.Parse(s, CultureInfo.InvariantCulture);
        }
    }
}
