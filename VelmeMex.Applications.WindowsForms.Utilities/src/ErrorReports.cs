using System;
using System.IO;

namespace VelmeMex.Applications.WindowsForms.Utilities
{
    internal class ErrorReports
    {
        /// <summary>
        /// Get any exception reports (*.error_report) inside the AppData folder of the given application.
        /// </summary>
        private static FileInfo[] GetExceptionFiles(string application)
        {
            var dir = new DirectoryInfo(LocalDisk.AppDataApplicationFolder(application));
            return dir.GetFiles("*.error_report");
        }

        /// <summary>
        /// Return the count of error report files on the client. And also a count of those
        /// that are already reported to ourselves.
        /// If the application hasn't crashed - both counts will be zero.
        /// </summary>
        internal static (int fileCount, int reportedCount) GetErrorReportsStatistics(string application)
        {
            var reportedCount = 0;
            var files = GetExceptionFiles(application);
            var fileCount = files.Length;

            foreach (var file in files)
                if (IsReported(file.FullName))
                    reportedCount++;

            return (fileCount, reportedCount);
        }

        private static bool IsReported(string f)
        {
            // Open the text file using a stream reader.
            using (var sr = new StreamReader(f))
            {
                while (sr.Peek() != -1)
                {
                    var l = sr.ReadLine();
                    if (l.ToLowerInvariant().Contains("<reported>"))
                    {
                        if (l.ToLowerInvariant().Contains("true"))
                            return true;
                        return false;
                    }
                }
            }

            return false;
        }
    }
}
