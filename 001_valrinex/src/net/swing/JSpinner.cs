/*
 * Presents a date spinner as a DateTimePicker in up-down mode. Values are read from and written to
 * the native picker directly, and each native ValueChanged is forwarded as a ChangeEvent to the
 * listeners in registration order. DateEditor sets the display format by writing a custom format
 * string onto the spinner's picker in its constructor.
 */
namespace net.swing {
using System;
using net.awt;
using net.swing.events;

public class JSpinner:JComponent
{
	internal System.Windows.Forms.DateTimePicker netPicker;
	private System.Collections.Generic.LinkedList<ChangeListener> selectionList;
	private SpinnerDateModel model;
	private JSpinner.DefaultEditor editor;

	public JSpinner(SpinnerDateModel model)
	{
		this.model = model;
		netPicker = (System.Windows.Forms.DateTimePicker) netControl;
		netPicker.ShowUpDown = true;
		selectionList = new System.Collections.Generic.LinkedList<ChangeListener>();
		netPicker.ValueChanged += new System.EventHandler(ValueChanged);
	}

	protected override System.Windows.Forms.Control CreateControl()
	{
		return new System.Windows.Forms.DateTimePicker();
	}

	public object GetValue()
	{
		return netPicker.Value;
	}

	public void SetValue(System.Nullable<System.DateTime> value)
	{
		// A null value leaves the picker unchanged.
		if (value.HasValue)
			netPicker.Value = value.Value;
	}

	public void AddChangeListener(ChangeListener listener)
	{
		selectionList.AddLast(listener);
	}

	private void ValueChanged(object sender, System.EventArgs e)
	{
		foreach (ChangeListener l in selectionList)
			l.StateChanged(new ChangeEvent(this));
	}

	public override net.awt.Dimension GetPreferredSize()
	{
		// An explicit preferred size, or a disposed control that can no longer be measured, falls
		// back to the base calculation.
		if (prefSize != null || netControl.IsDisposed)
			return base.GetPreferredSize();
		else
		{
			System.Drawing.Graphics gr = netPicker.CreateGraphics();
			try
			{
				gr.PageUnit = System.Drawing.GraphicsUnit.Pixel;
				// Width is the truncated text width plus 30 pixels plus the left and right insets.
				// For example, text measuring 80.6 pixels with 2-pixel insets on each side gives
				// 80 + 30 + 4 = 114. Height is the picker's own preferred height plus the top and
				// bottom insets.
				System.Drawing.SizeF s = gr.MeasureString(netPicker.Text, netPicker.Font);
				Insets i = Insets();
				return new net.awt.Dimension((int)s.Width + 30 + i.left + i.right, netControl.PreferredSize.Height + i.top + i.bottom);
			}
			finally
			{
				if (gr != null)
					((System.IDisposable) gr).Dispose();
			}
		}
	}

	/// <summary>
	/// Only stores the editor, since any format change has already been made by the DateEditor
	/// constructor.
	/// </summary>
	public void SetEditor(JSpinner.DefaultEditor editor)
	{
		this.editor = editor;
	}

	public JSpinner.DefaultEditor GetEditor()
	{
		return editor;
	}

	public class DefaultEditor
	{
		public DefaultEditor(JSpinner spinner)
		{
		}
	}

	public class DateEditor:JSpinner.DefaultEditor
	{
		public DateEditor(JSpinner spinner):this(spinner, null)
		{
		}

		public DateEditor(JSpinner spinner, string dateFormatPattern):base(spinner)
		{
			// Without a pattern, the picker keeps its current format.
			if (dateFormatPattern != null)
			{
				spinner.netPicker.CustomFormat = dateFormatPattern;
				spinner.netPicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
			}
		}
	}
}
}
