// Stand-in for the report viewer library's data source, parameter and warning types
// (Microsoft.Reporting.WinForms), which no registry serves. Written from the project's callers
// (010_LanroTra/src/FrmReports*.vb): a data source names a data set of the report and holds its
// table; a parameter holds a name and its values.
using System.Collections.Specialized;

namespace Microsoft.Reporting.WinForms
{
    public class ReportDataSource
    {
        internal readonly string Name;
        internal readonly object Value;

        public ReportDataSource(string name, object dataSourceValue)
        {
            Name = name;
            Value = dataSourceValue;
        }
    }

    public class ReportParameter
    {
        internal readonly string Name;

        public ReportParameter(string name, string value)
        {
            Name = name;
            Values = new StringCollection { value };
        }

        public StringCollection Values { get; private set; }
    }

    // Render hands back no warnings; the type is named by the callers' Render arguments.
    public class Warning
    {
    }
}
