/*
 * Wraps the Windows Forms open and save file dialogs. The setters only store the title,
 * preselected file and filters in fields, and ShowDialog applies them to a new native dialog on
 * each call. The chosen file is written back to the field that SetSelectedFile fills, so
 * GetSelectedFile reads the outcome of the last dialog.
 */
namespace net.swing {
using net.awt;
using net.swing.filechooser;
using System.IO;

public class JFileChooser
{
	public const int OPEN_DIALOG = 1;
	public const int SAVE_DIALOG = 2;
	public const int APPROVE_OPTION = 1;
	public const int CANCEL_OPTION = 0;
	internal System.Windows.Forms.FileDialog netDialog;
	private string title;
	private FileInfo file;
	private string filter;
	
	public JFileChooser()
	{
	}
	
	public void SetDialogTitle(string title)
	{
		this.title = title;
	}
	
	public void SetApproveButtonText(string text)
	{
	}
	
	/// <summary>
	/// Builds the native filter as description|pattern pairs joined by '|', with only "*" put
	/// before what GetExtension returns. For example, "Charts" with ".cht" followed by "Text" with
	/// ".txt" gives "Charts|*.cht|Text|*.txt".
	/// </summary>
	public void AddChoosableFileFilter(net.swing.filechooser.FileFilter ff)
	{
		if (filter == null)
			filter = "";
		else
			filter += "|";
		filter += ff.GetDescription();
		filter += "|";
		filter = filter + "*" + ff.GetExtension();
	}
	
	public FileInfo GetSelectedFile()
	{
		return file;
	}
	
	public void SetSelectedFile(FileInfo file)
	{
		this.file = file;
	}
	
	public int ShowDialog(net.awt.AWTComponent parent, int type)
	{
		switch (type)
		{
			
			case OPEN_DIALOG: 
				netDialog = new System.Windows.Forms.OpenFileDialog();
				break;
			
			case SAVE_DIALOG: 
				netDialog = new System.Windows.Forms.SaveFileDialog();
				break;
			}
		
		if (title != null)
			netDialog.Title = title;
		if (file != null)
		{
			// The preselected file's folder becomes the starting folder, and its name fills the
			// name box.
			netDialog.InitialDirectory = file.Directory.FullName;
			netDialog.FileName = file.Name;
		}
		netDialog.RestoreDirectory = false;
		if (filter != null)
			netDialog.Filter = filter;
		
		net.awt.Window owner = null;
		if (parent != null)
			owner = SwingUtilities.FindOwner(parent);
		System.Windows.Forms.DialogResult result;
		if (owner != null)
			result = netDialog.ShowDialog(owner.netForm);
		else
			result = netDialog.ShowDialog();
		
		// A cancelled or closed dialog clears the file, so GetSelectedFile then returns null.
		if (result == System.Windows.Forms.DialogResult.OK)
		{
			file = new FileInfo(netDialog.FileName);
			return APPROVE_OPTION;
		}
		else
		{
			file = null;
			return CANCEL_OPTION;
		}
	}
	
	public int ShowOpenDialog(net.awt.AWTComponent parent)
	{
		return ShowDialog(parent, OPEN_DIALOG);
	}
	
	public int ShowSaveDialog(net.awt.AWTComponent parent)
	{
		return ShowDialog(parent, SAVE_DIALOG);
	}
}
}
