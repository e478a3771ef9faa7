/*
 * Loads the selected template from its .tmp file. The file holds the template on the first line
 * and a checksum on the second, as SaveTemplateDialog writes it. The checksum is compared with a
 * fresh CRC32 of the template line. On a match, the template is merged into the chart's current
 * save string with PChart.ApplyTemplate and the result is run as a chart command.
 */
namespace valrinex.prochart.ui.templates
{
	using System;
	
	[System.Serializable]
	public class LoadTemplateDialog:TemplateDialog
	{
		public LoadTemplateDialog(ChartPanel chart, net.swing.JFrame nearestFrame):base(chart, nearestFrame)
		{
		}
		
		protected internal override bool DoAction()
		{
			System.String str2 = (System.String) templateChooser.GetSelectedItem();
			if (!IsValidName(str2, false))
			{
				return false;
			}
				
				
				try
				{
					System.IO.FileStream fstream = System.IO.File.OpenRead(dir.FullName + System.IO.Path.DirectorySeparatorChar + str2 + ".tmp");
					System.IO.TextReader br = new System.IO.StreamReader((System.IO.Stream) fstream);
					System.String original;
					long crc;
					try
					{
						original = br.ReadLine();
						// The second line is the decimal CRC32 value written at save time. A missing
						// or non-numeric line throws, and the catch below returns false.
						crc = System.Int64.Parse(br.ReadLine(), System.Globalization.NumberStyles.Integer);
					}
					finally
					{
						br.Close();
					}
					//test CRC here
					net.util.zip.CRC32 testCrc = new net.util.zip.CRC32();
					testCrc.Update(ILOG.J2CsMapping.Util.StringUtil.GetBytes(original));
					long fileVal = testCrc.GetValue();
					// Any change to the template line changes its CRC32, so a mismatch logs, shows
					// an error and applies nothing.
					if (fileVal != crc)
					{
						PChart.Info("Template file has been modified. Ignoring it.");
						ShowMessageDialog(Strings.GetString("TemplateDialog.errorTitle"), Strings.GetString("TemplateDialog.corruptFile"), net.swing.JOptionPane.ERROR_MESSAGE);
						return false;
					}
					
					String currentString = chart.GetSaveString();
					String finalString = PChart.ApplyTemplate(original, currentString);
					
					this.chart.DoCommand(finalString);
				}
				catch (System.Exception e)
				{
					// Any read or parse failure is logged and returns false, without a message
					// box.
					PChart.Log(e);
					return false;
				}
				return true;
		}
		
		protected internal override void  DoSpecificSetup()
		{
			SetTitle(Strings.GetString("TemplateDialog.loadFrameTitle"));
			actionButton.SetText(Strings.GetString("TemplateDialog.loadButton"));
		}
	}
}
