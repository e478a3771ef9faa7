/*
 * Deletes the selected template's .tmp file from the template directory once IsValidName accepts
 * the name. When IOUtils.Delete reports failure, it shows an error message and returns false.
 */
namespace valrinex.prochart.ui.templates
{
	using System;
	
	[System.Serializable]
	public class DeleteTemplateDialog:TemplateDialog
	{
		public DeleteTemplateDialog(ChartPanel chart, net.swing.JFrame nearestFrame):base(chart, nearestFrame)
		{
		}
		
		protected internal override bool DoAction()
		{
			System.String c = (System.String) templateChooser.GetSelectedItem();
			if (!IsValidName(c, false))
			{
				return false;
			}
			System.IO.FileInfo f = new System.IO.FileInfo(dir.FullName + System.IO.Path.DirectorySeparatorChar + c + ".tmp");
			if (!net.io.IOUtils.Delete(f))
			{
				net.swing.JOptionPane.ShowMessageDialog(this, Strings.GetString("TemplateDialog.deleteErrorMessage"), Strings.GetString("TemplateDialog.deleteFrameTitle"));
				return false;
			}
			return true;
		}
		
		protected internal override void  DoSpecificSetup()
		{
			actionButton.SetText(Strings.GetString("TemplateDialog.deleteButton"));
			SetTitle(Strings.GetString("TemplateDialog.deleteFrameTitle"));
		}
	}
}
