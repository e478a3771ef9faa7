/*
 * Backs a table model with a DataTable whose read-only object columns come from the subclass's
 * column count and names. FireTableDataChanged refills every row from GetValueAt. While it does
 * so, it sets the attached table's listDisabled flag and clears the grid's selection.
 */
namespace net.swing.table
{
    using System;
    using System.Data;
    using System.Diagnostics.CodeAnalysis;
    using System.Resources;

    [Serializable]
    public abstract class AbstractTableModel : net.swing.table.TableModel
    {
        internal System.Data.DataTable netData;
        private JTable table;

        public abstract int GetColumnCount();

        public abstract string GetColumnName(int index);

        public abstract int GetRowCount();

        public abstract object GetValueAt(int row, int column);

        /// <summary>
        /// CreateDataTable calls the abstract GetColumnCount and GetColumnName from this
        /// constructor. A subclass can rely only on fields set by its field initializers, which run
        /// before the base constructor, and not on anything set in its own constructor body.
        /// </summary>
        public AbstractTableModel()
        {
            this.netData = this.CreateDataTable();
        }

        public JTable GetTable()
        {
            return this.table;
        }

        public void SetTable(JTable table)
        {
            this.table = table;
        }

        protected System.Data.DataTable CreateDataTable()
        {
            DataTable dt = new DataTable();
            int columnCount = this.GetColumnCount();
            for (int i = 0; i < columnCount; i++)
            {
                DataColumn dc = new DataColumn();
                dc.ColumnName = this.GetColumnName(i);
                dc.ReadOnly = true;
                dc.DataType = typeof(object);
                dt.Columns.Add(dc);
            }
            return dt;
        }

        /// <summary>
        /// Clears and rebuilds every row, calling GetValueAt rows × columns times. listDisabled is
        /// set during the rebuild and restored to its earlier value in finally, even if GetValueAt
        /// throws. Nested calls therefore leave the outer state intact.
        /// </summary>
        public void FireTableDataChanged()
        {
            bool previous = false;
            if (this.table != null)
            {
                previous = this.table.listDisabled;
                this.table.listDisabled = true;
            }
            try
            {
                this.netData.Rows.Clear();
                int rows = this.GetRowCount();
                int cols = this.GetColumnCount();
                for (int r = 0; r < rows; r++)
                {
                    DataRow row = this.netData.NewRow();
                    for (int i = 0; i < cols; i++)
                        row[i] = this.GetValueAt(r, i);
                    this.netData.Rows.Add(row);
                }
                if (this.table != null && this.table.netGrid != null)
                    this.table.netGrid.ClearSelection();
            }
            finally
            {
                if (this.table != null)
                    this.table.listDisabled = previous;
            }
        }
    }
}
