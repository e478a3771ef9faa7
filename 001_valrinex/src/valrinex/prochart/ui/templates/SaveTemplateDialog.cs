/*
 * Saves the chart's template to a .tmp file named in the editable chooser: the template string on
 * the first line and its CRC32 on the second, the layout that LoadTemplateDialog checks. When the
 * default checkbox is ticked, the default template string is saved instead, and it is also written
 * to preferences and stored in PChart.defaultTemplate.
 */
namespace valrinex.prochart.ui.templates
{
	using System;
	
	[System.Serializable]
	public class SaveTemplateDialog:TemplateDialog
	{
		private net.swing.JCheckBox setAsDefaultCheckBox;
		
		public SaveTemplateDialog(ChartPanel chart, net.swing.JFrame nearestFrame):base(chart, nearestFrame)
		{
		}
		
		protected internal override bool DoAction()
		{
			bool isDefault = setAsDefaultCheckBox.IsSelected();
			System.String fileName = (System.String) templateChooser.GetSelectedItem();
			fileName = fileName.Trim();
			// A trailing dot is stripped only when it is the first dot in the name. For example,
			// "mine." becomes "mine", while "a.b." is left unchanged because its first dot is not
			// the last character.
			if (fileName.Length != 0 && fileName.IndexOf(".") == fileName.Length - 1)
			{
				fileName = fileName.Substring(0, (System.Math.Min(fileName.Length - 1, fileName.Length - 1) - 0));
			}
			if (!IsValidName(fileName, true))
			{
				ShowMessageDialog(Strings.GetString("TemplateDialog.corruptFile"), Strings.GetString("TemplateDialog.ioErrorMessage"), net.swing.JOptionPane.ERROR_MESSAGE);
				return false;
			}
			
			System.String template = null;
			if (isDefault)
			{
				template = this.chart.GetDefaultTemplateString();
			}
			else
			{
				template = this.chart.GetTemplateString();
			}
			try
			{
				System.IO.FileInfo f = new System.IO.FileInfo(dir.FullName + System.IO.Path.DirectorySeparatorChar + fileName + ".tmp");
				if (f.Exists)
				{
					Object o = ShowMessageDialog(Strings.GetString("TemplateDialog.frameTitle"), Strings.GetString("TemplateDialog.fileExistsMessage"), net.swing.JOptionPane.WARNING_MESSAGE, net.swing.JOptionPane.YES_NO_OPTION);
					// Only an explicit No answer cancels; any other result goes on to overwrite
					// the file.
					if (o is System.Nullable<int> && ((System.Nullable<int>) o) == net.swing.JOptionPane.NO_OPTION)
					{
						return false;
					}
				}
				
				System.IO.TextWriter ow = f.CreateText();
				ow.WriteLine(template);
				//test CRC here
				net.util.zip.CRC32 testCrc = new net.util.zip.CRC32();
				// The CRC32 covers the same string written on the line above, converted to bytes
				// with StringUtil.GetBytes, the same conversion LoadTemplateDialog uses when
				// checking.
				testCrc.Update(ILOG.J2CsMapping.Util.StringUtil.GetBytes(template));
				long crc = testCrc.GetValue();
				ow.WriteLine(crc);
				ow.Flush();
				ow.Close();
				if (isDefault)
				{
					PChart.WritePreferences(template, f.Name);
					PChart.defaultTemplate = template;
				}
			}
			catch (System.Exception e)
			{
				ShowMessageDialog(Strings.GetString("TemplateDialog.corruptFile"), Strings.GetString("TemplateDialog.ioErrorMessage"), net.swing.JOptionPane.ERROR_MESSAGE);
				return false;
			}
			return true;
		}
		
		protected internal override void  DoSpecificSetup()
		{
			actionButton.SetText(Strings.GetString("TemplateDialog.saveButton"));
			SetTitle(Strings.GetString("TemplateDialog.frameTitle"));
			setAsDefaultCheckBox = new net.swing.JCheckBox(Strings.GetString("TemplateDialog.defaultCheckbox"));
			buttonPanel.Add(setAsDefaultCheckBox);
			// The editable chooser lets the user type a new name. The editor text is preselected,
			// so typing replaces it.
			templateChooser.SetEditable(true);
			templateChooser.GetEditor().SelectAll();
		}
	}
}
