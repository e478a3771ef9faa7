// Stand-in for the HierarchicalGrid library's tree columns, which no registry serves. Written from
// the project's callers (010_LanroTra FrmMain designer fields, 005_Processing
// ClsDisplayGridManager.RowStylesAndAlerts.vb): the tree column of a HierarchicalGridView shows each
// node indented by its level, with a box to expand or collapse a node that has children. The image
// column shows the image that the CellFormatting handler gives for the cell's text value.
using System.Windows.Forms;

namespace HierarchicalGrid
{
    public class HierarchicalGridColumn : DataGridViewTextBoxColumn
    {
    }

    public class HierarchicalGridImageColumn : DataGridViewImageColumn
    {
    }
}
