/*
 * Builds two per-user folder paths: a VirtualStore folder under local application data and a fixed
 * legacy folder under roaming application data.
 */
using System;
using System.Windows.Forms;
using System.IO;

namespace Foundation
{
    public static class DirectoryUtils
    {
        public static string BuildVirtualStorePath()
        {
            var localAppData = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
            // StartupPath is a directory, so this yields its last folder name; for example,
            // C:\X\App yields App.
            var executableName = Path.GetFileName(Application.StartupPath);
            return FileUtils.BuildPath(new[] { localAppData, "VirtualStore", executableName });
        }

        public static string BuildLegacyAppDataPath()
        {
            var appData = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            return FileUtils.BuildPath(new[] { appData, @"LanroTra\My" });
        }
    }
}
