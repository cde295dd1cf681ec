/*
 * Finds and creates the per-user application data folder, and checks whether a directory can be
 * written to. The folder path is worked out once and cached in a static field. The write check
 * creates, writes and deletes a test file, and reports any failure through a ref exception.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Security.AccessControl;

namespace IxviLin.Common.Utils
{
    public static class FileSystemUtils
    {
        static private String _userApplicationDataFolder;

        public static string UserApplicationDataFolder
        {
            get
            {
                // Resolved on first use only. Later calls return the cached path without checking
                // that the folder still exists.
                if (String.IsNullOrEmpty(_userApplicationDataFolder))
                {
                    var appDataPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
                    var versionInfo = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location);
                    // The folder is named after the assembly's CompanyName, with spaces replaced
                    // by underscores, e.g. "My Tools" becomes "My_Tools".
                    var applicationName = versionInfo.CompanyName;
                    var applicationDataFolder = Path.Combine(appDataPath, applicationName.Replace(' ', '_'));
                    var info = new DirectoryInfo(applicationDataFolder);
                    if (!info.Exists) info.Create();
                    _userApplicationDataFolder = applicationDataFolder;
                }
                return _userApplicationDataFolder;
            }
        }

        /// <summary>
        /// Returns true only if the directory exists, its access control can be read, and
        /// testFile.tst can be written and deleted in it. Any exception from these steps is stored
        /// in exception and false is returned.
        /// </summary>
        public static bool IsValidReadWritePath(string pathName, ref Exception exception)
        {
            try
            {
                // check directory exists
                var info = new DirectoryInfo(pathName);
                // A missing directory returns false without setting exception.
                if (!info.Exists) return false;

                // check we can add access control
                var dSecurity = info.GetAccessControl();

                // check we can write to the directory
                var sw = new StreamWriter($"{pathName}\\testFile.tst", false);
                sw.WriteLine("Test");
                sw.Flush();
                sw.Close();

                // cleardown
                File.Delete($"{pathName}\\testFile.tst");

                return true;
            }
            catch (Exception e)
            {
                exception = e;
                return false;
            }
        }

        /// <summary>
        /// Convenience overload that discards the failure details.
        /// </summary>
        public static bool IsValidReadWritePath(String selectedPath)
        {
            var exception = new Exception();
            return IsValidReadWritePath(selectedPath, ref exception);
        }
    }
}
