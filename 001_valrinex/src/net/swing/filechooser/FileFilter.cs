/*
 * Base for file-chooser filters: subclasses give the accept test, description and extension.
 */
using System.IO;

namespace net.swing.filechooser
{
	public abstract class FileFilter
	{
		protected FileFilter()
		{
		}

		public abstract bool Accept(FileInfo file);

		public abstract string GetDescription();

		public abstract string GetExtension();
	}
}
