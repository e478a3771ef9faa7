/*
 * Writes already-encoded chart image bytes to a file the user picks. The constructor shows a save
 * dialog with a .png name filter and localized texts, and only when it returns 1 writes the bytes
 * unchanged, replacing any existing file of that name.
 */
using System;
using System.IO;
using net.swing.filechooser;
using net.swing;

namespace valrinex.prochart.ui
{
	
	public class SaveImageFileChooser
	{
		
		new internal ChartPanel chartPanel;
		
		/// <summary>
		/// Bytes are written as given; no encoding happens here.
		/// </summary>
		new internal byte[] imageBytes = null;
		
		new internal JFileChooser outputFileChooser = new JFileChooser();
		
		public SaveImageFileChooser(ChartPanel panel, byte[] imageBytes)
		{
			this.imageBytes = imageBytes;
			chartPanel = panel;
			outputFileChooser.SetDialogTitle(Strings.GetString("SaveChartImage.titleString"));
			outputFileChooser.SetApproveButtonText(Strings.GetString("SaveChartImage.approveButtonText"));
			outputFileChooser.AddChoosableFileFilter(new JPGImagesFileFilter(Strings.GetString("SaveChartImage.fileTypeDescription"), ".png"));
			outputFileChooser.SetSelectedFile(new FileInfo(Strings.GetString("SaveChartImage.defaultFileName")));
			int result = outputFileChooser.ShowSaveDialog(panel);
			if (result == 1)
			{
				FileInfo outfile = outputFileChooser.GetSelectedFile();
				SaveChart(outfile);
			}
		}
		
		internal class JPGImagesFileFilter:FileFilter {
			new internal string description = "JPG images";
			new internal string suffix = ".jpg";
			
			internal JPGImagesFileFilter(string description, string suffix)
			{
				this.description = description;
				this.suffix = suffix;
			}
			
			/// <summary>
			/// Directories always pass; other files pass only when their name ends with the suffix
			/// given at construction, .png here.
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
		/// Any exception while creating or writing ends in a single message dialog and is not
		/// rethrown.
		/// </summary>
		private void SaveChart(FileInfo f)
		{
			try
			{
				using (Stream fos = f.Create())
				{
					fos.Write(imageBytes, 0, imageBytes.Length);
					fos.Flush();
					fos.Close();
				}
			}
			catch (System.Exception e)
			{
				JOptionPane.ShowMessageDialog(null, "Problem writing image file");
			}
		}
	}
}
