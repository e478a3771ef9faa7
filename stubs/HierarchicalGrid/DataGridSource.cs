// Stand-in for the HierarchicalGrid library's grouping data source, which no registry serves.
// Written from the project's callers (005_Processing ClsDisplayGridManager.PositionGridsAndCommissions.vb
// and .OrdersAndDoneTrades.vb): the source names the table behind a tree grid and the columns whose
// group rows carry an aggregate of their children. The grid's rows come from its nodes, so only the
// group columns are kept.
using System.Collections.Generic;
using System.Data;

namespace HierarchicalGrid
{
    public enum GroupTypeEnum
    {
        sum
    }

    public class GroupColumn
    {
        internal readonly string ColumnName;
        internal readonly GroupTypeEnum GroupType;

        public GroupColumn(string columnName, GroupTypeEnum groupType)
        {
            ColumnName = columnName;
            GroupType = groupType;
        }
    }

    public class DataGridSource
    {
        internal readonly List<GroupColumn> GroupColumns;

        public DataGridSource(DataSet dataSet, IEnumerable<string> columnNames, IEnumerable<GroupColumn> groupColumns)
        {
            GroupColumns = groupColumns == null ? new List<GroupColumn>() : new List<GroupColumn>(groupColumns);
        }
    }
}
