/*
 * Chooses the default template and records it in preferences. The "none" entry clears the
 * preference. Any other name has the first line of its .tmp file read and passed to
 * PChart.WritePreferences together with the file's full path.
 */
namespace valrinex.prochart.ui.templates
{
	using System;
	
	[System.Serializable]
	public class DefaultTemplateDialog:TemplateDialog
	{
		public DefaultTemplateDialog(ChartPanel chart, net.swing.JFrame nearestFrame):base(chart, nearestFrame)
		{
		}
		protected internal override bool DoAction()
		{
			System.String templateName = (System.String) templateChooser.GetSelectedItem();
			if (!IsValidName(templateName, false))
			{
				return false;
			}
			//it isn't an error to not pick a template, as this dialog's solealy
			// purpose is to accept other values
			if (templateName.Equals(Strings.GetString("TemplateDialog.defaultNone")))
			{
				// Passing null for both arguments clears the stored default.
				PChart.WritePreferences(null, null);
				return true;
			}
			
			try
			{
				String path = dir.FullName + System.IO.Path.DirectorySeparatorChar + templateName + ".tmp";
				System.IO.FileStream fstream = System.IO.File.OpenRead(path);
				System.IO.TextReader br = new System.IO.StreamReader((System.IO.Stream) fstream);
				System.String template = br.ReadLine();
				br.Close();
                PChart.WritePreferences(template, path);
				return true;
			}
			catch (System.Exception e)
			{
				// Read failures are logged, and the method then returns false.
				PChart.Log(e);
			}
			return false;
		}
		
		protected internal override void  DoSpecificSetup()
		{
			SetTitle(Strings.GetString("TemplateDialog.setAsDefaultFrameTitle"));
			actionButton.SetText(Strings.GetString("TemplateDialog.setAsDefaultButton"));
		}
	}
}
