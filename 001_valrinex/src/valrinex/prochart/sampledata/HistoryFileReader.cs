/*
 * Loads historic price bars for one bar interval from a text file in inDirectory, chosen by the
 * interval code. Each line holds a time and five numbers separated by '|'. Lines are read from the
 * top until the first bar earlier than startDate, then up to preBars minus one more, and the
 * selection is returned reversed; GetBars yields parsed OHLCV objects and GetLines the raw text.
 */
using ILOG.J2CsMapping.Collections;
using ILOG.J2CsMapping.Text;
using ILOG.J2CsMapping.Util;
using System;
using System.IO;
using System.Collections;
namespace valrinex.prochart.sampledata
{
	
	public class HistoryFileReader
	{

		new internal int preBars = 52;

		new internal System.DateTime? startDate = null;

		new internal int interval = 0;

		new internal SimpleDateFormat inFormat = new SimpleDateFormat("yyyy-MM-dd HH:mm:ss");

		public static DummyFormat saveFormatter = null;

		public const int ONE_DAY = 1;

		public const int TWO_DAYS = 2;

		public const int THREE_DAYS = 3;

		public const int FOUR_DAYS = 4;

		public const int FIVE_DAYS = 5;

		public const int SIX_DAYS = 6;

		public const int SEVEN_DAYS = 7;

		public const int EIGHT_DAYS = 8;

		public const int NINE_DAYS = 9;

		public const int TEN_DAYS = 10;

		public const int THIRTY_DAYS = 30;

		public const int SIXTY_DAYS = 60;

		public string inDirectory = "/home/user/shared/history/";

		/// <summary>
		/// Codes not listed, such as 7 or 22, fall back to the one-minute file.
		/// </summary>
		private string GetFilename(int interval)
		{
			string filename = "one_minute.txt";
			switch (interval)
			{
				case 0:  filename = "one_minute.txt"; break;
				case 1:  filename = "two_minutes.txt"; break;
				case 2:  filename = "three_minutes.txt"; break;
				case 3:  filename = "five_minutes.txt"; break;
				case 4:  filename = "ten_minutes.txt"; break;
				case 5:  filename = "fifteen_minutes.txt"; break;
				case 6:  filename = "thirty_minutes.txt"; break;
				case 10:  filename = "sixty_minutes.txt"; break;
				case 11:  filename = "two_hours.txt"; break;
				case 12:  filename = "three_hours.txt"; break;
				case 13:  filename = "four_hours.txt"; break;
				case 20:  filename = "daily.txt"; break;
				case 21:  filename = "weekly.txt"; break;
			}
			return filename;
		}

		public HistoryFileReader(System.DateTime? startDate, int interval, int preBars)
		{
			this.startDate = startDate;
			this.interval = interval;
			this.preBars = preBars;
		}

		public ArrayList GetBars()
		{
			ArrayList bars = new ArrayList();
			string filename = inDirectory + GetFilename(interval);
			TextReader input = new StreamReader(filename);
			try
			{
			string line = input.ReadLine();
			bool done = false;
			OHLCV bar;
			// Reading stops at, and keeps, the first bar older than startDate, so the file must
			// list the newest bars first.
			while (line != null && !done)
			{
				bar = ParseLine(line);
				// Times are compared in whole milliseconds, ticks divided by 10,000.
				if (bar != null && bar.time.Value.Ticks / 10000L < startDate.Value.Ticks / 10000L)
					done = true;
				Collections.Add(bars, bar);
				line = input.ReadLine();
			}
			// With preBars 52, the stopping bar plus up to 51 further lines give up to 52 bars
			// older than startDate.
			int x = 1;
			while (line != null && x < preBars)
			{
				Collections.Add(bars, ParseLine(line));
				x++;
				line = input.ReadLine();
			}
			}
			finally
			{
				input.Close();
			}
			// Reversing makes the list start with the last line read.
			ArrayList rev = new ArrayList();
			object[] objs = Collections.ToArray(bars);
			for (int i = objs.Length - 1; i >= 0; i--)
			{
				rev.Add(objs[i]);
			}
			return rev;
		}

		/// <summary>
		/// Same selection as GetBars, but keeps each raw line; lines are still parsed to find the
		/// stopping point.
		/// </summary>
		public ArrayList GetLines()
		{
			ArrayList lines = new ArrayList();
			string filename = inDirectory + GetFilename(interval);
			TextReader input = new StreamReader(filename);
			try
			{
			string line = input.ReadLine();
			bool done = false;
			while (line != null && !done)
			{
				OHLCV bar = ParseLine(line);
				if (bar != null && bar.time.Value.Ticks / 10000L < startDate.Value.Ticks / 10000L)
					done = true;
				Collections.Add(lines, line);
				line = input.ReadLine();
			}
			int x = 1;
			while (line != null && x < preBars)
			{
				Collections.Add(lines, line);
				x++;
				line = input.ReadLine();
			}
			}
			finally
			{
				input.Close();
			}
			ArrayList rev = new ArrayList();
			object[] objs = Collections.ToArray(lines);
			for (int i = objs.Length - 1; i >= 0; i--)
			{
				rev.Add(objs[i]);
			}
			return rev;
		}

		/// <summary>
		/// Fields in order: time as yyyy-MM-dd HH:mm:ss, then open, high, low, close, volume. A
		/// line that is exactly ';' gives null, as does any exception, such as too few fields,
		/// after a console message.
		/// </summary>
		internal OHLCV ParseLine(string line)
		{
			if (line.Equals(";"))
			{
				return null;
			}
			else
			{
				StringTokenizer tok = new StringTokenizer(line, "|");
				try
				{
					OHLCV ret = new OHLCV();
					ret.time = inFormat.Parse(tok.NextToken());
					ret.open = ParseDouble(tok.NextToken());
					ret.high = ParseDouble(tok.NextToken());
					ret.low = ParseDouble(tok.NextToken());
					ret.close = ParseDouble(tok.NextToken());
					ret.volume = ParseDouble(tok.NextToken());
					return ret;
				}
				catch (System.Exception e)
				{
					System.Console.Out.WriteLine("parse exception");
					System.Console.Error.WriteLine(e.StackTrace);
				}
			}
			return null;
		}

		/// <summary>
		/// The formatter is built on first use and kept in the static saveFormatter, with '.' as
		/// decimal separator. On failure Double.Parse with NumberFormatProvider is tried; if that
		/// fails too, a message is written and -1.0 returned.
		/// </summary>
		public static double ParseDouble(string s)
		{
			if (saveFormatter == null)
			{
				DummyFormat format = DummyFormat.GetNumberInstance();
				DummyFormat dformat = (DummyFormat) format;
				dformat.ApplyPattern("#####.###########");
				System.Globalization.NumberFormatInfo dfs = new System.Globalization.NumberFormatInfo();
				dfs.NumberDecimalSeparator = '.'.ToString();
				dformat.SetDecimalFormatSymbols(dfs);
				saveFormatter = format;
			}
			try
			{
				return System.Convert.ToDouble(saveFormatter.Parse(s.Trim()));
			}
			catch (System.Exception nfe)
			{
				try
				{
					return System.Double.Parse(s.Trim(), (System.IFormatProvider) NumberFormatProvider.NumberFormat);
				}
				catch (System.Exception nfe2)
				{
					System.Console.Error.WriteLine("can't parse " + s + " into a double");
				}
			}
			return -1.0;
		}
	}
}
