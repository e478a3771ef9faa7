/*
 * Static helpers for listing, creating and deleting files given as FileInfo.
 */
using System;
using System.IO;

namespace net.io{
	
	public class IOUtils
	{
		public static string[] List(FileInfo dirFile, FilenameFilter filter) {
			DirectoryInfo d = new DirectoryInfo(dirFile.FullName);
			FileInfo[] fs = d.GetFiles();
			string[] names = new string[fs.Length];
			
			int size = 0;
			// The first pass counts accepted names and leaves rejected slots null; the second pass
			// copies the non-null names, in GetFiles order, into an array of exactly that size.
			for (int i = 0; i < names.Length; i++) {
				if (filter.Accept(dirFile, fs[i].Name)) {
					names[i] = fs[i].Name;
					size++;
				}
			}
		
			string[] res = new string[size];
			int j = 0;
			for (int i = 0; i < names.Length; i++) {
				if (names[i] != null) {
					res[j] = names[i];
					j++;
				}
			}
			return res;
		}
		
		public static bool Create(FileInfo file) {
			try {
				file.Create().Close();
			}
			catch (Exception) {
			}
			// Any exception is swallowed, and success is judged only by whether the file exists
			// afterwards; Delete works the same way in reverse.
			return new FileInfo(file.FullName).Exists;
		}
		
		public static bool Delete(FileInfo file) {
			try {
				file.Delete();
			}
			catch (Exception) {
			}
			return ! new FileInfo(file.FullName).Exists;
		}
	}
}
