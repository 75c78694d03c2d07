/*
 * Classifies a file by its extension, reads the GUIDs between guid tags in it, and can rewrite
 * those GUIDs with fresh ones. The static duplicate check builds one ResourceFile per .lib file
 * under a folder, gathers every (GUID, file) pair from each file's Guids, groups them by GUID and
 * reports the groups with more than one entry as a DuplicateGuidsInfo.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using VelmeMex.TSystem;


namespace VelmeMex.SourceCode
{
    using FileSystem = VelmeMex.FileSystem.FileSystem;
    public class ResourceFile
    {
        public FileInfo File { get; private set; }
        private IEnumerable<string> guids;
        public ResourceFileType FileType { get; private set; }

        public ResourceFile(string path)
        {
            File = new FileInfo(path);
            SetType();
        }

        /// <summary>
        /// Checks run in order and a later match overwrites an earlier one; both "lib" and "xml"
        /// map to Library, and anything else stays Undefined.
        /// </summary>
        private void SetType()
        {
            FileType = ResourceFileType.Undefined;
            if (File.Extension.ToLowerInvariant().EndsWith("lib"))
                FileType = ResourceFileType.Library;
            if (File.Extension.ToLowerInvariant().EndsWith("xml"))
                FileType = ResourceFileType.Library;
            if (File.Extension.ToLowerInvariant().EndsWith("resx"))
                FileType = ResourceFileType.Resx;
            if (File.Extension.ToLowerInvariant().EndsWith("png"))
                FileType = ResourceFileType.Picture;
        }

        public IEnumerable<string> Guids
        {
            get
            {
                // Read once and cached; ReplaceGuids does not clear this, so afterwards it still
                // holds the GUIDs read before the rewrite.
                if (guids == null)
                    guids = ReadAllGuidsIn(File.FullName);
                return guids;
            }
        }

        public static IEnumerable<string> ReadAllGuidsIn(string file)
        {
            List<string> guids = new List<string>();

            string d;
            // Read each line from the file
            StreamReader sr = new StreamReader(file);
            while ((d = sr.ReadLine()) != null)
            {
                // The tag match ignores case and the line is lowercased before extraction, so
                // every stored GUID is lowercase; a line gives at most one GUID.
                if (d.IndexOf("<guid>", StringComparison.OrdinalIgnoreCase) > -1)
                {
                    string guid = d.ToLowerInvariant().GetBetween("<guid>", "</guid>");
                    guids.Add(guid);
                }
            }
            sr.Close();
            return guids;
        }

        public void ReplaceGuids()
        {
            string content = System.IO.File.ReadAllText(File.FullName);

            // Each occurrence of a GUID in the text gets the same new value, so repeated uses stay
            // consistent with each other.
            Guids.ToList().ForEach(g => { content = content.Replace(g, Guid.NewGuid().ToString()); });
            System.IO.File.WriteAllText(File.FullName, content);
        }

        public static DuplicateGuidsInfo GetDuplicateGuidsInLibraries(string libFolder)
        {
            List<ResourceFile> libs = FileSystem.GetFilesAndDirsRecursively_(libFolder, "*.lib").Item1.Select(f => new ResourceFile(f.FullName)).Where(f => !f.File.Name.Contains("_old.lib"))
                                                                                                  .ToList();
            // The descriptions.lib file is left out of the check, matched by name without regard
            // to case.
            var descriptionsFile = libs.SingleOrDefault(r => r.File.Name.ToLowerInvariant() == "descriptions.lib");
            if (descriptionsFile != null)
                libs.Remove(descriptionsFile);

            // A GUID written twice in the same file also counts: twice in a.lib makes a group of 2
            // listing a.lib twice.
            var guidsInFiles = libs.SelectMany(l => l.Guids.Select(g => Tuple.Create(g, l.File.FullName))).ToList();
            var dupGuids = guidsInFiles.GroupBy(g => g.Item1).Where(g => g.Count() > 1).ToList();

            List<string> dupGuidList = dupGuids.Select(g => g.Key).ToList();
            List<string> libFilesContainingDuplicates = dupGuids.SelectMany(d => d).Select(k => k.Item2).Distinct().ToList();
            var guidsAndFiles = dupGuids.Select(d => Tuple.Create(d.Key, d.Select(k => k.Item2).ToList())).ToList();

            // One line per duplicate, e.g. "Guid x appears in 2 files: a.lib, b.lib".
            string description = string.Join("\n", guidsAndFiles.Select(d => $"Guid {d.Item1} appears in {d.Item2.Count()} files: {string.Join(", ", d.Item2)}").ToList());
            return new DuplicateGuidsInfo
            {
                Description = description,
                DuplicateGuids = dupGuidList,
                LibFilesContainingDuplicates = libFilesContainingDuplicates,
                GuidsInFiles = guidsAndFiles
            };
        }


    }
}
