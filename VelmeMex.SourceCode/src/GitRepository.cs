using System;
using System.IO;
using System.Collections.Generic;
using System.Reflection;
using System.Linq;
using VelmeMex.TSystem;

namespace VelmeMex.SourceCode
{
    using FileSystem = VelmeMex.FileSystem.FileSystem;
    public class GitRepository
    {
        public readonly string RootFolder;
        public readonly string Name;

        /// <summary>
        /// Throws if the folder is missing or has no .git\config; Name is read only after both
        /// checks pass.
        /// </summary>
        public GitRepository(string rootFolder)
        {
            RootFolder = rootFolder;
            if (!Directory.Exists(rootFolder))
                throw new Exception($"Folder {rootFolder} does not exist");

            if (!File.Exists(ConfigFile))
                throw new Exception($"No git repository found in {rootFolder}");
            
            Name = GetRepoName();
        }

        public string ConfigFile => Path.Combine(RootFolder, ".git", "config");

        /// <summary>
        /// Get instance from the folder containing the executing assembly (dll or exe)
        /// </summary>
        /// <returns>GitRepository instance built with root folder</returns>
        public static GitRepository OfExecutingAssembly() => FromInnerFolder(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location));

        /// <summary>
        /// Get instance from the folder containing the executing assembly (dll or exe)
        /// </summary>
        /// <returns>GitRepository instance built with root folder</returns>
        public static GitRepository Current => OfExecutingAssembly();

        /// <summary>
        /// Finds the git repository root folder containing given folder and returns instance from that folder.
        /// </summary>
        /// <param name="folderName">Given (direct or indirect) inner folder of git repository</param>
        /// <returns>Top-level git repository</returns>
        public static GitRepository FromInnerFolder(string folderName)
        {
            DirectoryInfo di = new DirectoryInfo(folderName);
            // Walks up until a folder holding a .git subfolder is found; if none exists up to the
            // drive root, Parent becomes null and the loop throws.
            while (di.GetDirectories(".git").Length == 0)
                di = di.Parent;   //crawl up to the repository root folder
            
            return new GitRepository(di.FullName);
        }

        /// <summary>
        /// Unlike FromInnerFolder, this does not search upward and returns null when the folder
        /// itself holds no .git subfolder.
        /// </summary>
        public static GitRepository FromRootFolder(string folderName)
        {
            DirectoryInfo di = new DirectoryInfo(folderName);
            if (di.GetDirectories(".git").Length == 0)
                return null;

            return new GitRepository(di.FullName);
        }

        /// <summary>
        /// Gets repository name from .git\config file
        /// </summary>
        /// <returns>Repository name</returns>
        private string GetRepoName()
        {
            string[] configContents = System.IO.File.ReadAllLines(ConfigFile);
            // Takes the first line containing "url = " and throws if the config has none.
            string descriptions = configContents.First(l => l.Contains("url = "));
            // Appending ".git" when absent lets URLs with and without the suffix share the same
            // end marker.
            if (!descriptions.EndsWith(".git"))
                descriptions += ".git";

            return descriptions.GetBetween("/", ".git");
        }

        public DirectoryInfo LibrariesFolder => new DirectoryInfo(Path.Combine(RootFolder, "SharedResources", "Libraries", "language_neutral"));

        /// <summary>
        /// Get library xml and lib files
        /// </summary>
        /// <returns>List of library files</returns>
        public List<FileInfo> GetAllLibraryFiles()
        {
            List<FileInfo> files = new List<FileInfo>();
            List<DirectoryInfo> folders = new List<DirectoryInfo>();
            FileSystem.GetFilesAndDirsRecursively(LibrariesFolder.FullName, ref files, ref folders);

            List<string> libExtensions = new List<string> { ".lib", ".xml" };
            return files.Where(f => libExtensions.Contains(f.Extension.ToLowerInvariant())).ToList();
        }

        /// <summary>
        /// Filters on substrings of the full path, so any parent folder name containing these words
        /// also matches.
        /// </summary>
        public List<Solution> GetAllCommercialApplicationSolutions() => GetAllSolutions().Where(s => !s.File.FullName.Contains("nomis"))
                                                                                         .Where(s => s.File.FullName.Contains("Design") || s.File.FullName.Contains("EpaCAD") || s.File.FullName.Contains("Electrical"))
                                                                                         .Where(s => !s.File.FullName.Contains("FireFighting")).ToList();

        public List<string> GetAllSolutionFiles() => FileSystem.GetFilesAndDirsRecursively_(RootFolder, "*.sln").Item1.Select(f => f.FullName).ToList();

        public List<Project> GetAllReferencedProjects() => GetAllSolutions().SelectMany(s => s.Projects).ToList();

        public List<Solution> GetAllSolutions() => GetAllSolutionFiles().Select(f => new Solution(f)).ToList();

        /// <summary>
        /// Check GUID uniqueness of all projects in all solutions
        /// </summary>
        /// <returns>All GUIDs in all branch projects are unique</returns>
        public bool CheckProjectGuidUniqueness()
        {
            // A project shared by several solutions is counted once.
            var branchProjects = GetAllReferencedProjects().GroupBy(p => p.Filename).Select(g => g.First()).ToList();
            List<string> allProjectGuids = branchProjects.Select(p => p.Guid).Distinct().ToList();
            return branchProjects.Count == allProjectGuids.Count;
        }

        /// <summary>
        /// Runs "git status" in the process's current directory, not RootFolder, and throws if no
        /// line contains "On branch ".
        /// </summary>
        public static string GetBranchName()
        {
            List<string> output = new List<string>();

            ShellExecuteResult r = ShellExecutor.Shell("git", "status", string.Empty,
                logger: a => output.Add(a));

            string branchLine = output.First(l => l.Contains("On branch "));
            string branchName = branchLine.Replace("On branch ", string.Empty);
            return branchName;
        }
    }
}
