/*
 * Walks a directory tree depth-first, collecting every file found and the path of every directory
 * visited. Both public methods reset two static lists, fill them through the recursive
 * AddAllFilesRecursively and then set the fields back to null. The lists are shared state across
 * calls, so only one search can run at a time.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace VelmeMex.TSystem.IO
{
    /// <summary>
    /// Search all files that exist in a specific directory, recursively
    /// </summary>
    public class FileSearcher
    {

        public static IEnumerable<string> GetAllFilesRecursively(string directory)
        {
            files = new List<FileInfo>();
            directories = new List<string>();
            AddAllFilesRecursively(new DirectoryInfo(directory));
            // Select captures the list instance here, so setting the field to null afterwards does
            // not empty the returned, lazily evaluated sequence.
            var result = files.Select(f => f.FullName);
            files = null;
            directories = null;
            return result;
        }

        public static Tuple<List<FileInfo>, List<string>> GetAllFilesAndDirsRecursively(string directory)
        {
            files = new List<FileInfo>();
            directories = new List<string>();
            AddAllFilesRecursively(new DirectoryInfo(directory));
            var result = new Tuple<List<FileInfo>, List<string>>(files, directories);
            files = null;
            directories = null;
            return result;
        }

        private static List<FileInfo> files;
        private static List<string> directories;

        private static void AddAllFilesRecursively(DirectoryInfo directory)
        {
            // The Contains check stores each directory path once, and the root directory is
            // included.
            if (!directories.Contains(directory.FullName))
                directories.Add(directory.FullName);
            FileInfo[] filesInDirectory = null;
            // A directory whose files cannot be listed is reported on the console and its files
            // are skipped, but its subdirectories are still walked.
            try
            {
                filesInDirectory = directory.GetFiles();
            }
            catch
            {
                System.Console.WriteLine("error listing files of " + directory.FullName);
            }

            // The files of a directory are added before those of its subdirectories.
            if (filesInDirectory != null)
                foreach (var f in filesInDirectory)
                    files.Add(f);

            DirectoryInfo[] subDirectories = null;
            // If the subdirectories cannot be listed, the walk below this directory stops and
            // continues with its siblings.
            try
            {
                subDirectories = directory.GetDirectories();

            }
            catch
            {
                System.Console.WriteLine("error listing directories of " + directory.FullName);
            }

            if (subDirectories != null)
                foreach (var subdirectory in subDirectories)
                    AddAllFilesRecursively(subdirectory);
        }
    }
}
