/*
 * Parses a Visual Studio solution file into its project list and solution GUID, and answers
 * queries over those projects. The constructor reads the file once. GetProjectFiles turns its
 * lines into a Project for each listed project file that exists on disk, and the SolutionGuid line
 * is parsed after that. Properties such as CodeFiles and ExeProject use only the stored Projects
 * list. Static helpers find and build solutions under a folder or through the current repository.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using VelmeMex.FileSystem;

namespace VelmeMex.SourceCode
{
    using FileSystem = VelmeMex.FileSystem.FileSystem;
    [System.Diagnostics.DebuggerDisplay("{File.FullName}")]
    public class Solution
    {
        public FileInfo File { get; private set; }
        public List<Project> Projects { get; private set; }
        /// <summary>
        /// Stays empty when no line of the solution contains SolutionGuid.
        /// </summary>
        public readonly string Guid = string.Empty;

        public Solution(string path) : this(new FileInfo(path)) { }

        public Solution(FileInfo file)
        {
            this.File = file;

            string[] solutionLines = System.IO.File.ReadAllLines(file.FullName);
            this.Projects = this.GetProjectFiles(solutionLines, file);

            string guidLine = solutionLines.FirstOrDefault(l => l.Contains("SolutionGuid"));
            if (guidLine == null)
                return;

            // Strips the word, the equals sign and the braces, so "SolutionGuid = {A1B2}" trims to
            // "A1B2"; only the first matching line is read.
            this.Guid = guidLine.Trim().Replace("SolutionGuid", string.Empty).Replace("=", string.Empty).Replace("{", string.Empty).Replace("}", string.Empty).Trim();
        }

        #region Properties
        public string Directory
        {
            get { return Path.GetDirectoryName(this.File.FullName); }
        }

        public string Name
        {
            get { return Path.GetFileNameWithoutExtension(this.File.FullName); }
        }

        /// <summary>
        /// Keeps lines holding a Project(" entry and takes the second comma-separated field as the
        /// project path relative to the solution folder.
        /// </summary>
        public List<Project> GetProjectFiles(string[] solutionLines, FileInfo file)
        {
            List<string> projectLines = solutionLines.Where(l => l.Contains("Project(\"")).ToList();
            List<string> projectFileRelativePaths = projectLines.Select(l =>
            {
                var split = l.Split(',');
                // For Project("{FAE0...}") = "Shared", "Shared.csproj", "{6F1C...}" the second
                // field is "Shared.csproj" once quotes and spaces go; entries whose field does not
                // end in "proj", in any case, are dropped.
                return split[1].Replace("\"", "").Replace(",", "").Trim();
            }).Where(p => p.ToLowerInvariant().EndsWith("proj")).ToList();

            string solutionDir = Path.GetDirectoryName(file.FullName);

            var projectFilePaths = projectFileRelativePaths.Select(p => Path.Combine(solutionDir, p)).ToList();
            // Sorting puts Projects, and so CodeFiles order and ExeProject's choice, in path order
            // rather than the order of the solution file.
            projectFilePaths.Sort();

            // Entries whose file is absent are skipped without error, so Projects can be shorter
            // than the solution's own list.
            var existingProjectFilePaths = projectFilePaths.Where(p => System.IO.File.Exists(p)).ToList();

            return existingProjectFilePaths.Select(p => new Project(p)).ToList();
        }

        /// <summary>
        /// Rebuilt from every project on each read, in Projects order, so each caller gets a new
        /// list.
        /// </summary>
        public List<CodeFile> CodeFiles
        {
            get
            {
                return
                    this.Projects
                    .SelectMany(p => p.CodeFiles)
                    .ToList();
            }
        }

        public List<string> CodeFilePaths
        {
            get
            {
                return
                    this.Projects
                    .SelectMany(p => p.CodeFilePaths)
                    .ToList();
            }
        }

        /// <summary>
        /// Returns every member of each group of two or more projects sharing an AssemblyName, so
        /// both clashing projects appear; projects with unique names are left out.
        /// </summary>
        public List<Project> GetProjectsWithSameAssemblyName()
        {
            return
                this.Projects
                .GroupBy(p => p.AssemblyName)
                .Where(g => g.Count() > 1)
                .SelectMany(g => g.ToList())
                .ToList()
                ;
        }
        #endregion

        #region Methods

        public static List<Solution> GetAllInside(string rootFolder)
        {
            List<FileInfo> allFiles = new List<FileInfo>();
            List<DirectoryInfo> allDirs = new List<DirectoryInfo>();
            // Collects the files of the whole tree. Each .sln, matched case-insensitively, is
            // parsed at once, which also reads its projects from disk.
            FileSystem.GetFilesAndDirsRecursively(rootFolder, ref allFiles, ref allDirs);

            return
                allFiles.Where(f => f.Name.ToLowerInvariant().EndsWith(".sln"))
                .Select(f => new Solution(f))
                .ToList();
        }

        public Project ExeProject
        {
            get
            {
                // Picks the first project in sorted path order that builds an executable and whose
                // assembly name lacks "Debugging"; First throws InvalidOperationException when
                // none qualifies.
                return this.Projects.First(p => p.ProducesExe && !p.AssemblyName.Contains("Debugging"));
            }
        }

        public static List<Solution> GetAllCommercialApplicationSolutions()
        {
            return GitRepository.Current.GetAllCommercialApplicationSolutions();
        }

        public static Solution GetSolution(string appName)
        {
            // Single throws unless exactly one solution name begins with appName, so a prefix
            // shared by two solutions fails instead of picking one.
            return GetAllCommercialApplicationSolutions().Single(s => s.Name.StartsWith(appName));
        }

        public string[] GetAllReferencedLibFiles()
        {
            // first, get all referenced lib files from the project files
            List<string> projFilenames = this.Projects.Select(p => p.Filename).ToList();
            // Every line of every project file that contains ".lib" counts, whatever element holds
            // it.
            var libLines =
                projFilenames.SelectMany(p => System.IO.File.ReadAllLines(p))
                .Where(l => l.Contains(".lib"))
                .ToList();

            // get the valid lib file names
            List<string> solutionLibFileNames = libLines.Select(l => GetLibFilename(l)).ToList();

            // now, get all lib files in the "libraries" directory next to this application
            string thisApplicationPath = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location);
            string libDirPath = Path.Combine(thisApplicationPath, "libraries");
            // The libraries folder is looked up beside the running assembly, not the solution;
            // DirectoryInfo.GetFiles throws if that folder is absent.
            List<string> allLibFilenames = new DirectoryInfo(libDirPath).GetFiles().Select(f => f.FullName).ToList();

            // return only files referenced
            return allLibFilenames.Where(f => solutionLibFileNames.Any(i => Path.GetFileName(f).ToLowerInvariant() == i.ToLowerInvariant())).ToArray();
        }

        /// <summary>
        /// Cuts the line just after its last ".lib" and keeps what follows the last backslash, so
        /// &lt;Lib&gt;..\ext\zlib.lib&lt;/Lib&gt; gives zlib.lib. With no backslash, LastIndexOf
        /// returns -1 and the whole prefix up to ".lib" is kept.
        /// </summary>
        private string GetLibFilename(string line)
        {
            int indexOfLIB = line.LastIndexOf(".lib") + 4;
            line = line.Substring(0, indexOfLIB);

            int indexOfSlash = line.LastIndexOf(@"\");
            string result = line.Substring(indexOfSlash + 1);
            return result;
        }
        #endregion
    }
}
