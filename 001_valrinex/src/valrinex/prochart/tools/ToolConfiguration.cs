/*
 * Holds a tool's settings as three parallel lists of labels, values and tooltips kept at equal
 * length, where index i of each describes one item. AddItem appends to all three, with a null
 * tooltip when none is given; lookups scan labels in order.
 */
using ILOG.J2CsMapping.Collections;
using System;
using System.Collections;
namespace valrinex.prochart.tools
{

	public class ToolConfiguration
	{

		internal CommandProcessor commandProcessor;

		new internal ArrayList labels = new ArrayList();

		new internal ArrayList values = new ArrayList();

		new internal ArrayList tooltips = new ArrayList();

		public void AddItem(string label, System.Object value)
		{
			Collections.Add(labels, label);
			Collections.Add(values, value);
			Collections.Add(tooltips, null);
		}

		public void AddItem(string label, System.Object value, string tooltip)
		{
			Collections.Add(labels, label);
			Collections.Add(values, value);
			Collections.Add(tooltips, tooltip);
		}

		public string[] GetLabels()
		{
			string[] ret = new string[labels.Count];
			Collections.ToArray(labels, (System.Object[]) (object) ret);
			return ret;
		}

		public string[] GetTooltips()
		{
			string[] ret = new string[tooltips.Count];
			Collections.ToArray(tooltips, (System.Object[]) (object) ret);
			return ret;
		}

		/// <summary>
		/// Updates every item whose label matches, so duplicate labels all change; an unknown label
		/// changes nothing.
		/// </summary>
		public void SetItem(string label, System.Object value)
		{
			string[] itemLabels = GetLabels();
			for (int i = 0; i < itemLabels.Length; i++)
			{
				if (itemLabels[i].Equals(label))
					values[i] = value;
			}
		}

		/// <summary>
		/// Returns the first matching item's value, or null when no label matches or the stored
		/// value is null.
		/// </summary>
		public System.Object GetValue(string s)
		{
			string[] itemLabels = GetLabels();
			for (int i = 0; i < itemLabels.Length; i++)
			{
				if (itemLabels[i].Equals(s))
					return values[i];
			}
			return null;
		}

		public CommandProcessor GetCommandProcessor()
		{
			return commandProcessor;
		}
	}
}
