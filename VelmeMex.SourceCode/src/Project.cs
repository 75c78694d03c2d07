using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;

namespace VelmeMex.SourceCode
{
    /// <summary>
    /// One project file (.vbproj or .csproj) read in the constructor: its assembly name, output
    /// type, GUID and code files.
    /// </summary>
    [System.Diagnostics.DebuggerDisplay("{Filename}")]
    public class Project
    {
        public readonly string Filename;
        public readonly string AssemblyName;
        public readonly string Guid = string.Empty;
        /// <summary>
        /// True for OutputType Exe or WinExe.
        /// </summary>
        public readonly bool ProducesExe;
        public readonly List<string> CodeFilePaths;

        public Project(string filename)
        {
            Filename = Path.GetFullPath(filename);
            XDocument doc = XDocument.Load(Filename);
            Func<string, string> value = name => doc.Descendants().FirstOrDefault(e => e.Name.LocalName == name)?.Value.Trim();

            AssemblyName = value("AssemblyName") ?? Path.GetFileNameWithoutExtension(Filename);
            string outputType = (value("OutputType") ?? string.Empty).ToLowerInvariant();
            ProducesExe = outputType == "exe" || outputType == "winexe";
            Guid = (value("ProjectGuid") ?? string.Empty).Replace("{", string.Empty).Replace("}", string.Empty);

            string dir = Path.GetDirectoryName(Filename);
            // ".vbproj" holds ".vb" files and ".csproj" holds ".cs" files.
            string extension = Path.GetExtension(Filename).Substring(0, 3);
            // Project files list their code as Compile items with Windows separators; an SDK-style
            // project without them takes every code file under its folder.
            CodeFilePaths = doc.Descendants().Where(e => e.Name.LocalName == "Compile" && e.Attribute("Include") != null)
                .Select(e => Path.GetFullPath(Path.Combine(dir, e.Attribute("Include").Value.Replace('\\', Path.DirectorySeparatorChar))))
                .ToList();
            if (CodeFilePaths.Count == 0)
                CodeFilePaths = Directory.GetFiles(dir, "*" + extension, SearchOption.AllDirectories)
                    .Where(f => !f.Substring(dir.Length).Split(Path.DirectorySeparatorChar).Any(p => p == "bin" || p == "obj"))
                    .OrderBy(f => f).ToList();
        }

        public List<CodeFile> CodeFiles => CodeFilePaths.Select(p => new CodeFile(p)).ToList();

        /// <summary>
        /// Every .vbproj and .csproj file of the repository holding the executing assembly.
        /// </summary>
        public static List<string> GetAllProjectFilesInRepository()
        {
            string root = GitRepository.Current.RootFolder;
            return Directory.GetFiles(root, "*.vbproj", SearchOption.AllDirectories)
                .Concat(Directory.GetFiles(root, "*.csproj", SearchOption.AllDirectories))
                .OrderBy(f => f).ToList();
        }
    }
}
