using System;
using System.IO;

namespace VelmeMex.Applications.WindowsForms.Utilities
{
    public class LocalDisk
    {
        /// <summary>
        /// Gets the path for the VelmeMex folder inside the AppData folder.
        /// Typically: C:\Users\USERNAME\AppData\Roaming\VelmeMex
        /// </summary>
        public static string AppDataVelmeMexFolder => Path
            .Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "VelmeMex");

        /// <summary>
        /// Gets the path for application inside the AppData Roaming folder for the current user.
        /// </summary>
        /// <param name="application">The name of the application folder.</param>
        /// <returns></returns>
        public static string AppDataApplicationFolder(string application) =>
            Path.Combine(AppDataVelmeMexFolder, application);
    }
}
