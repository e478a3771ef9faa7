/*
 * Cell renderer that writes text and colours straight into the current
 * DataGridViewCellFormattingEventArgs. netArgs must be set before SetText, SetBackground or
 * SetForeground is called, or they fail on a null reference.
 */
namespace net.swing.table
{
    using net.awt;
    using net.swing;
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Resources;
    using System.Windows.Forms;

    [Serializable]
    public class DefaultTableCellRenderer : TableCellRenderer
    {
        internal DataGridViewCellFormattingEventArgs netArgs;

        public DefaultTableCellRenderer()
        {
        }

        /// <summary>
        /// Returns itself, so subclasses can call the base method and then style the same object.
        /// </summary>
        public virtual DefaultTableCellRenderer GetTableCellRendererComponent(JTable table, object value, bool isSelected, bool hasFocus, int row, int column)
        {
            return this;
        }

        public void SetText(string text)
        {
            netArgs.Value = text;
        }

        public void SetBackground(Color color)
        {
            netArgs.CellStyle.BackColor = color.netColor;
        }

        public void SetForeground(Color color)
        {
            netArgs.CellStyle.ForeColor = color.netColor;
        }

        /// <summary>
        /// Default conversion is ToString, so a null value throws here.
        /// </summary>
        public virtual void SetValue(object v)
        {
            SetText(v.ToString());
        }
    }
}
