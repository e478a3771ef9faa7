/*
 * Writes the chart's current market data to a CSV file the user chooses. The constructor takes the
 * bars from the panel's data handler, shows a save dialog with a .csv filter and localized texts,
 * and exports at once only when the dialog returns 1. Each bar becomes one line of quoted,
 * comma-separated fields: date-time, open, high, low, close and, when doVolume is set, volume.
 */
using ILOG.J2CsMapping.Collections;
using System;
using System.IO;
using System.Collections;
using net.swing.filechooser;
using net.swing;

namespace valrinex.prochart.ui
{

	public class ExportDataFileChooser
	{

		new internal ChartPanel chartPanel;

		new internal ArrayList data = null;

		new internal JFileChooser outputFileChooser = new JFileChooser();

		/// <summary>
		/// Set by the constructor; when true each line gets a sixth, volume field.
		/// </summary>
		new internal bool doVolume = false;

		public ExportDataFileChooser(ChartPanel panel, bool doVolume)
		{
			this.doVolume = doVolume;
			chartPanel = panel;
			this.data = panel.dataHandler.CopyCurrentMarketData();
			outputFileChooser.SetDialogTitle(Strings.GetString("ExportData.titleString"));
			outputFileChooser.SetApproveButtonText(Strings.GetString("ExportData.approveButtonText"));
			outputFileChooser.AddChoosableFileFilter(new CSVFileFilter(Strings.GetString("ExportData.fileTypeDescription"), ".csv"));
			outputFileChooser.SetSelectedFile(new FileInfo(Strings.GetString("ExportData.defaultFileName")));
			int result = outputFileChooser.ShowSaveDialog(panel);
			if (result == 1)
			{
				FileInfo outfile = outputFileChooser.GetSelectedFile();
				ExportData(outfile);
			}
		}

		internal class CSVFileFilter : FileFilter
		{
			new internal string description = "CSV files";

			new internal string suffix = ".csv";

			internal CSVFileFilter(string description, string suffix)
			{
				this.description = description;
				this.suffix = suffix;
			}

			/// <summary>
			/// Directories always pass so folders stay browsable; other files pass only if their
			/// name ends with the suffix, matched case-sensitively.
			/// </summary>
			public override bool Accept(FileInfo file)
			{
				if (Directory.Exists(file.FullName))
					return true;
				string fn = file.Name;
				if (fn.EndsWith(suffix))
					return true;
				return false;
			}

			public override string GetExtension()
			{
				return suffix;
			}

			public override string GetDescription()
			{
				return description;
			}
		}

		/// <summary>
		/// Prices are formatted with a number format for Strings.locale and volume with an integer
		/// format; quoting keeps any separators those formats insert inside one field. Any
		/// exception, such as the file not being creatable, ends in one message dialog.
		/// </summary>
		private void ExportData(FileInfo f)
		{
			try
			{
				Stream fos = f.Create();
				TextWriter fout = new StreamWriter(fos);
				ILOG.J2CsMapping.Text.SimpleDateFormat format = ILOG.J2CsMapping.Text.SimpleDateFormat.GetDateTimeInstance();
				ILOG.J2CsMapping.Text.DummyFormat nformat = ILOG.J2CsMapping.Text.DummyFormat.GetNumberInstance(Strings.locale);
				ILOG.J2CsMapping.Text.DummyFormat iformat = ILOG.J2CsMapping.Text.DummyFormat.GetIntegerInstance(Strings.locale);
				ILOG.J2CsMapping.Collections.IIterator iter = new ILOG.J2CsMapping.Collections.IteratorAdapter(data.GetEnumerator());
				while (iter.HasNext())
				{
					OHLCV ohlc = (OHLCV) iter.Next();
					System.Text.StringBuilder builder = new System.Text.StringBuilder();
					builder.Append("\"" + format.Format(ohlc.time) + "\",");
					builder.Append("\"" + nformat.Format((System.Object) ohlc.open) + "\",");
					builder.Append("\"" + nformat.Format((System.Object) ohlc.high) + "\",");
					builder.Append("\"" + nformat.Format((System.Object) ohlc.low) + "\",");
					builder.Append("\"" + nformat.Format((System.Object) ohlc.close) + "\"");
					if (doVolume)
					{
						builder.Append(",\"" + iformat.Format((System.Object) ohlc.volume) + "\"");
					}
					fout.WriteLine(builder.ToString());
				}
				fout.Flush();
				fos.Flush();
				fos.Close();
			}
			catch (System.Exception e)
			{
				JOptionPane.ShowMessageDialog(null, "Problem writing CSV file");
			}
		}
	}
}
