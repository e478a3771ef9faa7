/*
 * Finds a grid column by exact, case-sensitive header text and returns the first match's Index, or
 * -1 when none matches.
 */
using System.Linq;
using System.Windows.Forms;

namespace Foundation
{
    public static class DataGridUtils
    {
        public static int GetColumnIndexByColumnHeader(DataGridView grid, string header)
        {
            var cols = new DataGridViewColumn[grid.Columns.Count];
            grid.Columns.CopyTo(cols, 0);

            return cols.Any(col => col.HeaderText.Equals(header)) 
                ? cols.First(col => col.HeaderText.Equals(header)).Index 
                : -1;
        }
    }
}
