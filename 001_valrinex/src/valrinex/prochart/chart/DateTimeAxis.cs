/*
 * The horizontal axis shared by every chart window. Its unit is the bar: bar i is drawn at x = i,
 * and the axis spans the displayed bars and the empty after-bars (or the zoomed range given by
 * clippedStartIndex and clippedEndIndex), from half a bar before the first slot, so that the first
 * bar is drawn whole, to the exclusive end index, which callers read back as GetAxisEnd. dateTimeValues holds the time of every slot, which
 * RebuildDateTimeInformation takes from the data handler; non-time charts (Renko, Kagi, ...) put
 * their own column times there. Labels come in two rows: the first marks round times chosen so
 * that the labels do not crowd (HH:mm, days, months or years), the second marks where the larger
 * unit (day, month or year) changes.
 */
using System;
using System.Collections.Generic;
using ILOG.J2CsMapping.Text;
using net.awt;

namespace valrinex.prochart.chart
{
	[Serializable]
	public class DateTimeAxis : Axis
	{
		/// <summary>Time of every slot: the displayed bars, then the after-bars.</summary>
		public DateTime?[] dateTimeValues = null;
		/// <summary>Zoomed range of slots, start inclusive and end exclusive; null means unzoomed.</summary>
		public int? clippedStartIndex = null;
		public int? clippedEndIndex = null;
		/// <summary>Number of empty slots after the last bar.</summary>
		public int afterBarCount = 0;
		/// <summary>Set while a non-time chart draws: the slots are then its columns.</summary>
		public bool nonTimeChart = false;
		/// <summary>Shades every other interval between first-row labels.</summary>
		public bool stripeGrids = false;

		private SimpleDateFormat minuteFormat = new SimpleDateFormat("HH:mm");
		private SimpleDateFormat hourFormat = new SimpleDateFormat("HH:mm");
		private SimpleDateFormat dayFormat = new SimpleDateFormat("dd");
		private SimpleDateFormat monthFormat = new SimpleDateFormat("MMM");
		private readonly SimpleDateFormat dateRowFormat = new SimpleDateFormat("dd MMM yyyy");
		private readonly SimpleDateFormat monthRowFormat = new SimpleDateFormat("MMM yyyy");
		private SimpleDateFormat yearFormat = new SimpleDateFormat("yyyy");

		/// <summary>Label spacings to choose from, in minutes; negative values are months.</summary>
		private static readonly int[] STEPS = {
			1, 2, 5, 10, 15, 30, 60, 120, 180, 240, 360, 720,
			1440, 2 * 1440, 7 * 1440, -1, -3, -6, -12, -24, -60 };
		private const int GAP = 12;

		public DateTimeAxis(Plotarea plotarea) : base(null, true, plotarea)
		{
		}

		public void SetMinuteFormat(SimpleDateFormat format)
		{
			minuteFormat = format;
		}

		public void SetHourFormat(SimpleDateFormat format)
		{
			hourFormat = format;
		}

		public void SetDayFormat(SimpleDateFormat format)
		{
			dayFormat = format;
		}

		public void SetMonthFormat(SimpleDateFormat format)
		{
			monthFormat = format;
		}

		public void SetYearFormat(SimpleDateFormat format)
		{
			yearFormat = format;
		}

		public void SetStripeGrids(bool stripes)
		{
			stripeGrids = stripes;
		}

		/// <summary>Takes the slot times (displayed bars, then after-bars) from the data handler.</summary>
		public void RebuildDateTimeInformation()
		{
			if (dataHandler == null || dataHandler.GetCurrentMarketDataSize() == 0)
				return;
			DateTime?[] bars = dataHandler.GetTrimmedDateTimeValues();
			DateTime?[] after = dataHandler.GetAfterBars();
			afterBarCount = after.Length;
			dateTimeValues = new DateTime?[bars.Length + after.Length];
			Array.Copy(bars, dateTimeValues, bars.Length);
			Array.Copy(after, 0, dateTimeValues, bars.Length, after.Length);
		}

		private int SlotCount()
		{
			if (nonTimeChart || dataHandler == null)
				return dateTimeValues == null ? 0 : dateTimeValues.Length;
			return dataHandler.GetDisplayCount() + afterBarCount;
		}

		/// <summary>The axis runs from half a bar before the first visible slot to the end index.</summary>
		public override void Scale()
		{
			int start = clippedStartIndex ?? 0;
			int end = clippedEndIndex ?? SlotCount();
			if (end <= start)
				end = start + 1;
			axisStart = start - 0.5;
			axisEnd = end;
		}

		public override void Draw(Graphics g)
		{
			Scale();
			DrawLine(g);
			if (gridVis)
				DrawGrids(g);
			if (labelVis)
				DrawLabels(g);
		}

		/// <summary>True when the visible slots span more than one day, month or year, so a second label row is drawn.</summary>
		public bool ShowSecondRowLabels()
		{
			if (dateTimeValues == null || dateTimeValues.Length == 0)
				return false;
			int first = Math.Max(0, clippedStartIndex ?? 0);
			int last = Math.Min(dateTimeValues.Length, clippedEndIndex ?? dateTimeValues.Length) - 1;
			if (last <= first || !dateTimeValues[first].HasValue || !dateTimeValues[last].HasValue)
				return false;
			DateTime a = dateTimeValues[first].Value, b = dateTimeValues[last].Value;
			return a.Date != b.Date;
		}

		private int XOf(double slot)
		{
			double left = globals.maxX * plotarea.llX, right = globals.maxX * plotarea.urX;
			return (int)(left + (slot - axisStart) / (axisEnd - axisStart) * (right - left));
		}

		/// <summary>
		/// The smallest label spacing in minutes (negative: months) at which the labels over the
		/// visible time span fit the plot width.
		/// </summary>
		private int ChooseStep(int first, int last, int labelWidth)
		{
			double width = globals.maxX * (plotarea.urX - plotarea.llX);
			int maxLabels = Math.Max(1, (int)(width / (labelWidth + GAP)));
			double minutes = Math.Max(1, (dateTimeValues[last].Value - dateTimeValues[first].Value).TotalMinutes);
			foreach (int step in STEPS)
			{
				double stepMinutes = step > 0 ? step : -step * 30.0 * 1440;
				if (minutes / stepMinutes <= maxLabels)
					return step;
			}
			return STEPS[STEPS.Length - 1];
		}

		private static long Key(DateTime t, int step)
		{
			if (step < 0)
				return (t.Year * 12 + t.Month - 1) / -step;
			return (long)((t - DateTime.MinValue).TotalMinutes) / step;
		}

		private SimpleDateFormat FirstRowFormat(int step)
		{
			if (step < 0)
				return step <= -12 ? yearFormat : monthFormat;
			if (step >= 1440)
				return dayFormat;
			return step >= 60 ? hourFormat : minuteFormat;
		}

		/// <summary>Key of the larger unit named in the second row: day, month or year.</summary>
		private static long SecondRowKey(DateTime t, int step)
		{
			if (step < 0)
				return step <= -12 ? 0 : t.Year;
			if (step >= 1440)
				return t.Year * 12 + t.Month;
			return t.Ticks / TimeSpan.TicksPerDay;
		}

		private SimpleDateFormat SecondRowFormat(int step)
		{
			if (step < 0)
				return yearFormat;
			return step >= 1440 ? monthRowFormat : dateRowFormat;
		}

		/// <summary>
		/// The visible slots that get a first-row label: those whose time is in another interval
		/// of the chosen step than the slot before, at least a label width apart.
		/// </summary>
		private List<int> LabelSlots(FontMetrics fm, out int step)
		{
			List<int> slots = new List<int>();
			step = 1440;
			if (dateTimeValues == null || dateTimeValues.Length == 0)
				return slots;
			int first = Math.Max(0, (int)Math.Ceiling(axisStart));
			int last = Math.Min(dateTimeValues.Length, (int)Math.Ceiling(axisEnd)) - 1;
			while (first <= last && !dateTimeValues[first].HasValue) first++;
			while (last >= first && !dateTimeValues[last].HasValue) last--;
			if (first > last)
				return slots;
			step = ChooseStep(first, last, fm.StringWidth("00:00"));
			int lastX = 0;
			long lastKey = long.MinValue;
			for (int i = first; i <= last; i++)
			{
				if (!dateTimeValues[i].HasValue)
					continue;
				long key = Key(dateTimeValues[i].Value, step);
				if (key != lastKey)
				{
					int x = XOf(i);
					int w = fm.StringWidth(FirstRowFormat(step).Format(dateTimeValues[i].Value));
					if (slots.Count == 0 || x - lastX >= w + GAP)
					{
						slots.Add(i);
						lastX = x;
					}
					lastKey = key;
				}
			}
			return slots;
		}

		/// <summary>Vertical grid lines at the first-row label slots; with stripeGrids every other interval is shaded.</summary>
		protected internal override void DrawGrids(Graphics g)
		{
			if (axisEnd <= axisStart)
				Scale();
			g.SetFont(GetLabelFont());
			int step;
			List<int> slots = LabelSlots(g.GetFontMetrics(), out step);
			int bottom = (int)(globals.maxY * plotarea.llY) + 1;
			int top = (int)(globals.maxY * plotarea.urY) - 1;
			if (stripeGrids)
			{
				Color c = gridGc.lineColor;
				g.SetColor(new Color(c.GetRed(), c.GetGreen(), c.GetBlue(), 90));
				for (int i = 0; i + 1 < slots.Count; i += 2)
				{
					int x1 = XOf(slots[i]), x2 = XOf(slots[i + 1]);
					g.FillRect(x1, globals.maxY - top, x2 - x1, top - bottom);
				}
			}
			if (dashedGrids)
				gridGc.SetLineStyle(0);
			foreach (int slot in slots)
			{
				int x = XOf(slot);
				gridGc.DrawLine(g, x, bottom, x, top);
			}
			gridGc.SetLineStyle(-1);
		}

		/// <summary>
		/// First row: the round times of LabelSlots, centred under their bars. Second row: the
		/// day, month or year at the first visible slot and wherever it changes.
		/// </summary>
		protected internal override void DrawLabels(Graphics g)
		{
			g.SetFont(GetLabelFont());
			FontMetrics fm = g.GetFontMetrics();
			g.SetColor(labelColor);
			int step;
			List<int> slots = LabelSlots(fm, out step);
			if (slots.Count == 0)
				return;
			int left = (int)(globals.maxX * plotarea.llX);
			int right = (int)(globals.maxX * plotarea.urX);
			int row1 = globals.maxY - (int)(globals.maxY * plotarea.llY) + fm.GetAscent() + 3;
			SimpleDateFormat format = FirstRowFormat(step);
			foreach (int slot in slots)
			{
				string text = format.Format(dateTimeValues[slot].Value);
				int w = fm.StringWidth(text);
				int x = Math.Max(left, Math.Min(right - w, XOf(slot) - w / 2));
				g.DrawString(text, x, row1);
			}
			if (!ShowSecondRowLabels())
				return;
			int row2 = row1 + fm.GetAscent() + 3;
			SimpleDateFormat rowFormat = SecondRowFormat(step);
			long lastKey = long.MinValue;
			int lastEnd = int.MinValue;
			int first = Math.Max(0, (int)Math.Ceiling(axisStart));
			int last = Math.Min(dateTimeValues.Length, (int)Math.Ceiling(axisEnd)) - 1;
			for (int i = first; i <= last; i++)
			{
				if (!dateTimeValues[i].HasValue)
					continue;
				long key = SecondRowKey(dateTimeValues[i].Value, step);
				if (key == lastKey)
					continue;
				lastKey = key;
				string text = rowFormat.Format(dateTimeValues[i].Value);
				int x = Math.Max(left, XOf(i));
				if (x >= lastEnd + GAP && x + fm.StringWidth(text) <= right)
				{
					g.DrawString(text, x, row2);
					lastEnd = x + fm.StringWidth(text);
				}
			}
		}
	}
}
