/*
 * Keeps a network license as a text file whose entire content is the license ID. FromFile reads
 * the whole file back as that ID, GetFor returns null when the application has no file, and Save
 * writes the ID to the path GetLocation gives for Controller.application. GetLocation builds the
 * path under the roaming ApplicationData folder and creates the application folder as it goes, so
 * GetFor and Save create that folder even when no file is read or written.
 */
using System;
using System.IO;

namespace VelmeMex.Licensing.Net
{
    class NetFile : File
    {
        public static NetFile FromFile(string path)
        {
            // The whole text, including any trailing newline, becomes LicenseId without trimming.
            var lines = System.IO.File.ReadAllText(path);
            return new NetFile(lines)
            {
                Path = path
            };
        }

        public NetFile(string licenseId)
        {
            this.LicenseId = licenseId;
        }

        public string LicenseId { get; }

        /// <summary>
        /// Saves the file to the license folder
        /// </summary>
        public bool Save()
        {
            var licFilePath = GetLocation(Controller.application);

            // Overwrites any existing file; true is returned whenever the write does not throw.
            System.IO.File.WriteAllText(licFilePath, LicenseId);
            return true;
        }

        public static NetFile GetFor(string application)
        {
            var path = GetLocation(application);
            // A missing file gives null rather than an empty license, so callers must test for
            // null.
            if (System.IO.File.Exists(path))
                return FromFile(path);
            else
                return null;
        }

        /// <summary>
        /// Path is ApplicationData\VelmeMex\&lt;application&gt;\&lt;application&gt;.netlic; asking
        /// for it also creates the folder.
        /// </summary>
        public static string GetLocation(string application)
        {
            var velmemexFolder = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "VelmeMex");
            var myFolder = System.IO.Path.Combine(velmemexFolder, application);
            if (!Directory.Exists(myFolder)) Directory.CreateDirectory(myFolder);

            return System.IO.Path.Combine(myFolder, application + ".netlic");
        }
    }
}
