/*
 * Table column that holds a single cell renderer, which stays null until SetCellRenderer is
 * called.
 */
using System;

namespace net.swing.table
{
    [Serializable()]
    public class TableColumn
    {
        private DefaultTableCellRenderer renderer;

        public TableColumn()
        {
        }

        public DefaultTableCellRenderer GetCellRenderer()
        {
            return renderer;
        }

        public void SetCellRenderer(DefaultTableCellRenderer renderer)
        {
            this.renderer = renderer;
        }
    }
}
