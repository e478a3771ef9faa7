// Stand-in for the report viewer control of Microsoft.Reporting.WinForms, which no registry serves.
// Written from the project's callers (010_LanroTra/src/FrmReports*.vb). It renders no report layout:
// RefreshReport shows the report's parameters and each data source's rows, one tab and grid each.
using System.Linq;
using System.Windows.Forms;

namespace Microsoft.Reporting.WinForms
{
    public class ReportViewer : UserControl
    {
        private readonly TabControl _tabs = new TabControl { Dock = DockStyle.Fill };

        public ReportViewer()
        {
            Controls.Add(_tabs);
            LocalReport = new LocalReport(RefreshReport);
        }

        public LocalReport LocalReport { get; private set; }

        public IReportViewerMessages Messages { get; set; }

        public bool ShowDocumentMapButton { get; set; }

        public bool ShowParameterPrompts { get; set; }

        public bool ShowPromptAreaButton { get; set; }

        public bool ShowBackButton { get; set; }

        public bool ShowExportButton { get; set; }

        // Drops the report: a new empty local report takes its place.
        public void Reset()
        {
            LocalReport = new LocalReport(RefreshReport);
            RefreshReport();
        }

        public void RefreshReport()
        {
            _tabs.TabPages.Clear();
            if (LocalReport.Parameters.Count > 0)
            {
                var grid = Grid();
                grid.Columns.Add("Parameter", "Parameter");
                grid.Columns.Add("Value", "Value");
                foreach (var parameter in LocalReport.Parameters)
                    grid.Rows.Add(parameter.Name, string.Join(", ", parameter.Values.Cast<string>()));
                AddTab("Parameters", grid);
            }
            foreach (var source in LocalReport.DataSources)
            {
                var grid = Grid();
                grid.DataSource = source.Value;
                AddTab(source.Name, grid);
            }
        }

        private static DataGridView Grid()
        {
            return new DataGridView
            {
                Dock = DockStyle.Fill,
                ReadOnly = true,
                AllowUserToAddRows = false,
                AllowUserToDeleteRows = false,
                AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
            };
        }

        private void AddTab(string text, Control content)
        {
            var page = new TabPage(text);
            page.Controls.Add(content);
            _tabs.TabPages.Add(page);
        }
    }
}
