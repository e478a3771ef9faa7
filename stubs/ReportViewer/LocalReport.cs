// Stand-in for the report viewer library's local report (Microsoft.Reporting.WinForms), which no
// registry serves. Written from the project's callers (010_LanroTra/src/FrmReports*.vb). It lays out
// no report items: the report is its parameters and the rows of its data sources. Render gives
// them as a PDF document of text lines for "PDF", and as comma-separated text for any other format.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.IO;
using System.Linq;
using System.Text;

namespace Microsoft.Reporting.WinForms
{
    public class LocalReport
    {
        private readonly Action _refreshed;
        internal readonly List<ReportParameter> Parameters = new List<ReportParameter>();
        internal string Definition;

        internal LocalReport(Action refreshed)
        {
            _refreshed = refreshed;
            DataSources = new Collection<ReportDataSource>();
        }

        /// <summary>
        /// Stored only: Render never reads it, whereas the real LocalReport loads its report
        /// definition from this path.
        /// </summary>
        public string ReportPath { get; set; }

        /// <summary>
        /// Stored only and read by nothing here; the real LocalReport uses it to allow images from
        /// external references.
        /// </summary>
        public bool EnableExternalImages { get; set; }

        public Collection<ReportDataSource> DataSources { get; private set; }

        public void LoadReportDefinition(TextReader report)
        {
            // Render never reads Definition, so the loaded layout does not shape the output,
            // unlike the real library.
            Definition = report.ReadToEnd();
        }

        public void Refresh()
        {
            _refreshed();
        }

        // A parameter set again by name takes the new values.
        public void SetParameters(IEnumerable<ReportParameter> parameters)
        {
            // Names are not checked against a report definition, while the real LocalReport throws
            // for a parameter the report does not define.
            foreach (var parameter in parameters)
            {
                Parameters.RemoveAll(p => p.Name == parameter.Name);
                Parameters.Add(parameter);
            }
        }

        public byte[] Render(string format, string deviceInfo, out string mimeType, out string encoding,
            out string fileNameExtension, out string[] streams, out Warning[] warnings)
        {
            // deviceInfo is ignored and no warnings or streams are ever returned; the real Render
            // takes page settings from deviceInfo.
            streams = new string[0];
            warnings = new Warning[0];
            if (string.Equals(format, "PDF", StringComparison.OrdinalIgnoreCase))
            {
                mimeType = "application/pdf";
                encoding = null;
                fileNameExtension = "pdf";
                return Pdf(Lines().Select(cells => string.Join("   ", cells)).ToList());
            }
            mimeType = "text/csv";
            encoding = "utf-8";
            fileNameExtension = "csv";
            var text = new StringBuilder();
            foreach (var cells in Lines()) text.AppendLine(string.Join(",", cells.Select(Csv)));
            return new UTF8Encoding(true).GetPreamble().Concat(Encoding.UTF8.GetBytes(text.ToString())).ToArray();
        }

        // The report's content line by line: each parameter, then each data source's name,
        // its column names and its rows.
        internal IEnumerable<string[]> Lines()
        {
            foreach (var parameter in Parameters)
                yield return new[] { parameter.Name, string.Join(", ", parameter.Values.Cast<string>()) };
            foreach (var source in DataSources)
            {
                yield return new string[0];
                yield return new[] { source.Name };
                var table = source.Value as DataTable;
                if (table == null)
                {
                    yield return new[] { Convert.ToString(source.Value) };
                    continue;
                }
                yield return table.Columns.Cast<DataColumn>().Select(c => c.ColumnName).ToArray();
                foreach (DataRow row in table.Rows)
                    if (row.RowState != DataRowState.Deleted)
                        yield return row.ItemArray.Select(v => Convert.ToString(v)).ToArray();
            }
        }

        private static string Csv(string cell)
        {
            return cell.IndexOfAny(new[] { ',', '"', '\r', '\n' }) < 0 ? cell : "\"" + cell.Replace("\"", "\"\"") + "\"";
        }

        // A letter-size PDF 1.4 document with the lines in 8-point Helvetica, 72 lines a page.
        private static byte[] Pdf(List<string> lines)
        {
            const int perPage = 72;
            var latin1 = Encoding.GetEncoding(28591);
            int pages = Math.Max(1, (lines.Count + perPage - 1) / perPage);
            var objects = new List<string>
            {
                "<< /Type /Catalog /Pages 2 0 R >>",
                "<< /Type /Pages /Kids [" + string.Join(" ", Enumerable.Range(0, pages).Select(i => (4 + 2 * i) + " 0 R")) + "] /Count " + pages + " >>",
                "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>"
            };
            for (int page = 0; page < pages; page++)
            {
                var content = new StringBuilder("BT /F1 8 Tf 10 TL 18 770 Td\n");
                foreach (var line in lines.Skip(page * perPage).Take(perPage))
                    content.Append('(').Append(line.Replace("\\", "\\\\").Replace("(", "\\(").Replace(")", "\\)")).Append(") Tj T*\n");
                content.Append("ET");
                objects.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 612 792] /Resources << /Font << /F1 3 0 R >> >> /Contents " + (5 + 2 * page) + " 0 R >>");
                objects.Add("<< /Length " + latin1.GetByteCount(content.ToString()) + " >>\nstream\n" + content + "\nendstream");
            }
            var pdf = new MemoryStream();
            var offsets = new List<long>();
            Action<string> write = s => { var b = latin1.GetBytes(s); pdf.Write(b, 0, b.Length); };
            write("%PDF-1.4\n");
            for (int i = 0; i < objects.Count; i++)
            {
                offsets.Add(pdf.Position);
                write((i + 1) + " 0 obj\n" + objects[i] + "\nendobj\n");
            }
            long xref = pdf.Position;
            write("xref\n0 " + (objects.Count + 1) + "\n0000000000 65535 f \n");
            foreach (var offset in offsets) write(offset.ToString("D10") + " 00000 n \n");
            write("trailer\n<< /Size " + (objects.Count + 1) + " /Root 1 0 R >>\nstartxref\n" + xref + "\n%%EOF\n");
            return pdf.ToArray();
        }
    }
}
