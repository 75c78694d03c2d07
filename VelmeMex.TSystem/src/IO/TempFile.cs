/*
 * Reserves a temporary file path with a chosen extension and deletes the file at that path on
 * Dispose.
 */
using System;
using System.Diagnostics;
using System.IO;


namespace VelmeMex.TSystem.IO
{
    /// <summary>
    /// A file that gets deleted when the object is Disposed
    /// </summary>
    [DebuggerDisplay("{Path}")]
    public class TempFile: IDisposable
    {
        public readonly string Path;

        public TempFile(string extension)
        {
            extension = extension.Replace(".", ""); //remove dot
            string tempName = System.IO.Path.GetTempFileName();
            // GetTempFileName creates an empty .tmp file. When the extension changes the name, for
            // example "abc.tmp" to "abc.xml", that file is deleted and the new path is not created
            // on disk.
            Path = tempName.Replace(".tmp", "." + extension);
            if (tempName != Path)
                System.IO.File.Delete(tempName);
        }

        public void Dispose()
        {
            System.IO.File.Delete(Path);
        }

        public override string ToString()
        {
            return Path;
        }

    }
}
