using System;
using System.Collections.Generic;

namespace VelmeMex.SourceCode
{
    /// <summary>
    /// Result of a duplicate scan over library files; lists are filled together, so a GUID in
    /// DuplicateGuids also keys one entry of GuidsInFiles.
    /// </summary>
    public class DuplicateGuidsInfo
    {
        public string Description;
        public List<string> DuplicateGuids;
        public List<string> LibFilesContainingDuplicates;

        /// <summary>
        /// Item1: Guid,  Item2: List of file names containing the GUID
        /// </summary>
        public List<Tuple<string, List<string>>> GuidsInFiles;
    }
}
