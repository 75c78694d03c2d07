/*
 * Represents a license file that failed validation and keeps only its path; Delete resets the
 * attributes of File.Instance.Path so that hidden file can be deleted, then returns true.
 */
using System.IO;

namespace VelmeMex.Licensing.Local
{
    internal class InvalidLocalFile : LocalFile
    {
        public InvalidLocalFile(string path)
        {
            Path = path;
        }
        public bool Delete()
        {
            System.IO.File.SetAttributes(File.Instance.Path, FileAttributes.Normal);
            System.IO.File.Delete(File.Instance.Path);
            return true;
        }
    }
}
