// Stand-in for the trading venue's servers, written from the client's calls: the rates. Each
// instrument starts at the bid and offer of the data file and its mid moves by a random walk from
// the data file's seed, one step a tick, with the spread kept. Minute bars are recorded from the
// ticks; bars before the server's start come from the same kind of walk run backwards, from a hash
// of the seed and the minute, so that a request for a range always gets the same bars.
using System;
using System.Collections.Generic;
using System.Linq;

namespace TradingServer
{
    public class Bar
    {
        public DateTime Time;
        public double Open, High, Low, Close;
    }

    public class Market
    {
        private class Walk
        {
            public Instrument Instrument;
            public int Index;
            public decimal Mid;
            public decimal Spread;
            public List<double> Back = new List<double>();
            public Dictionary<long, Bar> Minutes = new Dictionary<long, Bar>();
        }

        private const int MaxMinutesBack = 2 * 366 * 1440;
        private readonly Dictionary<string, Walk> _walks = new Dictionary<string, Walk>();
        private readonly Random _random;
        private readonly int _seed;
        private readonly object _lock = new object();
        public readonly DateTime Start;
        private readonly long _startMinute;

        public Market(ServerData data)
        {
            _seed = data.Seed;
            _random = new Random(data.Seed);
            Start = DateTime.UtcNow;
            _startMinute = MinuteOf(Start);
            int index = 0;
            foreach (Instrument i in data.Instruments)
            {
                var w = new Walk { Instrument = i, Index = index++, Mid = (i.StartBid + i.StartOffer) / 2, Spread = i.StartOffer - i.StartBid };
                w.Back.Add((double)w.Mid);
                _walks[i.Pair] = w;
                Record(w, Start);
            }
        }

        public bool Has(string pair) { return pair != null && _walks.ContainsKey(pair); }

        public decimal Bid(string pair)
        {
            lock (_lock)
            {
                Walk w = _walks[pair];
                return Math.Round(w.Mid - w.Spread / 2, w.Instrument.Digits);
            }
        }

        public decimal Offer(string pair)
        {
            lock (_lock)
            {
                Walk w = _walks[pair];
                return Math.Round(w.Mid - w.Spread / 2, w.Instrument.Digits) + w.Spread;
            }
        }

        public decimal Mid(string pair) { return (Bid(pair) + Offer(pair)) / 2; }

        /// <summary>Moves every mid by up to two pips either way.</summary>
        public void Tick()
        {
            DateTime now = DateTime.UtcNow;
            lock (_lock)
            {
                foreach (Walk w in _walks.Values)
                {
                    decimal pip = w.Instrument.Pip;
                    decimal step = Math.Round((decimal)(_random.NextDouble() * 4 - 2) * pip, w.Instrument.Digits);
                    if (w.Mid + step > 10 * pip) w.Mid += step;
                    Record(w, now);
                }
            }
        }

        /// <summary>
        /// Bars of the given length in minutes (1440 a day, 10080 a week) that start within
        /// [from, to], both UTC; each bar starts on a multiple of its length since 1 Jan 2001.
        /// </summary>
        public List<Bar> History(string pair, DateTime from, DateTime to, int minutes)
        {
            var bars = new List<Bar>();
            DateTime now = DateTime.UtcNow;
            if (to > now) to = now;
            DateTime earliest = Start.AddMinutes(-MaxMinutesBack);
            if (from < earliest) from = earliest;
            long first = MinuteOf(from) / minutes * minutes;
            if (first < MinuteOf(from)) first += minutes;
            long last = MinuteOf(to);
            lock (_lock)
            {
                Walk w = _walks[pair];
                for (long b = first; b <= last; b += minutes)
                {
                    Bar bar = null;
                    for (long m = b; m < b + minutes && m <= last; m++)
                    {
                        Bar one = MinuteBar(w, m);
                        if (one == null) continue;
                        if (bar == null) bar = new Bar { Time = TimeOf(b), Open = one.Open, High = one.High, Low = one.Low };
                        bar.High = Math.Max(bar.High, one.High);
                        bar.Low = Math.Min(bar.Low, one.Low);
                        bar.Close = one.Close;
                    }
                    if (bar != null) bars.Add(bar);
                }
            }
            return bars;
        }

        /// <summary>The mid at the given time: the close of that minute, or the current mid.</summary>
        public decimal MidAt(string pair, DateTime time)
        {
            if (time >= DateTime.UtcNow) return Mid(pair);
            lock (_lock)
            {
                Walk w = _walks[pair];
                Bar bar = MinuteBar(w, Math.Max(MinuteOf(time), MinuteOf(Start.AddMinutes(-MaxMinutesBack))));
                return bar == null ? w.Mid : Math.Round((decimal)bar.Close, w.Instrument.Digits);
            }
        }

        private Bar MinuteBar(Walk w, long minute)
        {
            if (minute >= _startMinute)
            {
                // A minute without a tick keeps the last close before it.
                for (long m = minute; m >= _startMinute; m--)
                {
                    Bar bar;
                    if (w.Minutes.TryGetValue(m, out bar))
                    {
                        return m == minute ? bar : new Bar { Time = TimeOf(minute), Open = bar.Close, High = bar.Close, Low = bar.Close, Close = bar.Close };
                    }
                }
                return null;
            }
            int k = (int)(_startMinute - minute);
            double pip = (double)w.Instrument.Pip;
            while (w.Back.Count <= k)
            {
                int n = w.Back.Count;
                w.Back.Add(w.Back[n - 1] - (Hash(w.Index, n, 0) * 6 - 3) * pip);
            }
            double close = w.Back[k - 1], open = w.Back[k];
            return new Bar
            {
                Time = TimeOf(minute),
                Open = open,
                Close = close,
                High = Math.Max(open, close) + Hash(w.Index, k, 1) * pip,
                Low = Math.Min(open, close) - Hash(w.Index, k, 2) * pip
            };
        }

        private void Record(Walk w, DateTime time)
        {
            long m = MinuteOf(time);
            double mid = (double)w.Mid;
            Bar bar;
            if (!w.Minutes.TryGetValue(m, out bar))
            {
                double open = mid;
                Bar before;
                if (w.Minutes.TryGetValue(m - 1, out before)) open = before.Close;
                w.Minutes[m] = new Bar { Time = TimeOf(m), Open = open, High = Math.Max(open, mid), Low = Math.Min(open, mid), Close = mid };
                return;
            }
            bar.High = Math.Max(bar.High, mid);
            bar.Low = Math.Min(bar.Low, mid);
            bar.Close = mid;
        }

        /// <summary>A number in [0, 1) fixed by the seed, the instrument, the minute and a salt.</summary>
        private double Hash(int instrument, long minute, int salt)
        {
            ulong z = unchecked((ulong)_seed * 0x9E3779B97F4A7C15UL + (ulong)instrument * 0xBF58476D1CE4E5B9UL + (ulong)minute * 0x94D049BB133111EBUL + (ulong)salt);
            z = (z ^ (z >> 30)) * 0xBF58476D1CE4E5B9UL;
            z = (z ^ (z >> 27)) * 0x94D049BB133111EBUL;
            z ^= z >> 31;
            return (z >> 11) / (double)(1UL << 53);
        }

        private static readonly DateTime Epoch = new DateTime(2001, 1, 1, 0, 0, 0, DateTimeKind.Utc);
        private static long MinuteOf(DateTime t) { return (long)(t.ToUniversalTime() - Epoch).TotalMinutes; }
        private static DateTime TimeOf(long minute) { return Epoch.AddMinutes(minute); }
    }
}
