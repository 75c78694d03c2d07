using System;
using System.IO;

namespace VelmeMex.Licensing.Tests
{
    /// <summary>
    /// Test helpers for the per-application folder under ApplicationData\VelmeMex.
    /// </summary>
    class Util
    {
        public static void InitFolders(string application)
        {
            var velmemexFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "VelmeMex");
            var myFolder = Path.Combine(velmemexFolder, application);
            if (!Directory.Exists(myFolder)) Directory.CreateDirectory(myFolder);
        }

        public static void DeleteLicenseFiles(string application)
        {
            var velmemexFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "VelmeMex");
            var myFolder = Path.Combine(velmemexFolder, application);

            // Only the VelmeMex folder is created; if the application folder is missing, the paths
            // below do not exist and nothing is deleted.
            if (!Directory.Exists(velmemexFolder)) Directory.CreateDirectory(velmemexFolder);
            
            var fileLicFile = Path.Combine(myFolder, application + ".lic");
            var fileLicNetFile = Path.Combine(myFolder, application + ".netlic");
            foreach (var currentFile in new string[] { fileLicFile, fileLicNetFile })
            {
                // A directory with a license file's name is removed too; Directory.Delete without
                // recursion throws if it is not empty.
                if (Directory.Exists(currentFile)) Directory.Delete(currentFile);
                if (System.IO.File.Exists(currentFile)) System.IO.File.Delete(currentFile);
            }
        }
    }
}
