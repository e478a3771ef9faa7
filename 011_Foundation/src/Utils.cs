/*
 * General helpers the other parts call as Foundation.Utils: culture-fixed parsing, string and
 * path clean-up, trace output, and facts about the running application and the machine.
 * It is a Visual Basic module in namespace Foundation.Utils: its members are reached as
 * Foundation.Utils.X, and a plain Utils in a file that imports both Foundation and Utilities
 * still means Utilities.Utils.
 */
using System;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;

namespace Foundation.Utils
{
    [Microsoft.VisualBasic.CompilerServices.StandardModule]
    public static class UtilsModule
    {
        /// <summary>
        /// Numbers and dates from the servers are written in US form, whatever the user's culture.
        /// </summary>
        public static readonly CultureInfo USACulture = new CultureInfo("en-US");

        /// <summary>
        /// Lets views skip redrawing work while set; nothing sets it by default.
        /// </summary>
        public static bool MinimizeDrawing { get; set; }

        public static void WriteToConsole(string message, bool write)
        {
            if (write)
            {
                Console.WriteLine(message);
            }
        }

        public static bool IsVisualStudioGUIDesignerExecutingThisCode()
        {
            return Process.GetCurrentProcess().ProcessName.Equals("devenv", StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>
        /// Splits white-label values such as "255,0,0" into their fields; a missing value gives
        /// no fields.
        /// </summary>
        public static string[] Split(string value, char separator = ',')
        {
            return string.IsNullOrEmpty(value) ? new string[] { } : value.Split(separator);
        }

        /// <summary>
        /// The file name without its folders and without the given ending; for example
        /// "C:\Layouts\Work.xml" with ".xml" gives "Work".
        /// </summary>
        public static string RemovePath(string path, string extension = "")
        {
            var name = path.Substring(path.LastIndexOfAny(new[] { '\\', '/' }) + 1);
            if (!string.IsNullOrEmpty(extension) && name.EndsWith(extension, StringComparison.OrdinalIgnoreCase))
            {
                name = name.Substring(0, name.Length - extension.Length);
            }
            return name;
        }

        public static string RemoveInvalidDirChars(string path)
        {
            return new string(path.Where(c => !Path.GetInvalidPathChars().Contains(c)).ToArray());
        }

        public static string RemoveInvalidFileChars(string fileName)
        {
            return new string(fileName.Where(c => !Path.GetInvalidFileNameChars().Contains(c)).ToArray());
        }

        /// <summary>
        /// Keeps a table cell's text on one line in HTML by turning its spaces into non-breaking
        /// ones.
        /// </summary>
        public static string Nbsp(string text)
        {
            return text.Replace(" ", "&nbsp;");
        }

        /// <summary>
        /// The smallest step of a price with the given number of decimal places; 4 gives 0.0001.
        /// </summary>
        public static double GetInverse(int decimalPlaces)
        {
            return 1 / Math.Pow(10, decimalPlaces);
        }

        public static int CountStringOccurrences(string text, string pattern)
        {
            var count = 0;
            for (var index = text.IndexOf(pattern, StringComparison.Ordinal); index >= 0; index = text.IndexOf(pattern, index + pattern.Length, StringComparison.Ordinal))
            {
                count++;
            }
            return count;
        }

        public static string GetOSVersion()
        {
            return Environment.OSVersion.VersionString;
        }

        public static string GetOSServicePackVersion()
        {
            return Environment.OSVersion.ServicePack;
        }

        public static int GetOSArchitecture()
        {
            return Environment.Is64BitOperatingSystem ? 64 : 32;
        }

        public static string GetCurrentTimeZoneInfo()
        {
            return "Time zone = " + TimeZoneInfo.Local.DisplayName;
        }

        public static Version GetApplicationVersion()
        {
            return Assembly.GetEntryAssembly().GetName().Version;
        }

        /// <summary>
        /// The informational version of the program, or its plain version when it has none.
        /// </summary>
        public static string GetApplicationInformationalVersion()
        {
            var attribute = (AssemblyInformationalVersionAttribute)Attribute.GetCustomAttribute(Assembly.GetEntryAssembly(), typeof(AssemblyInformationalVersionAttribute));
            return attribute != null ? attribute.InformationalVersion : GetApplicationVersion().ToString();
        }
    }
}
