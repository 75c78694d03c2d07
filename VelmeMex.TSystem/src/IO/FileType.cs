/*
 * Describes the file kinds the program handles, chiefly the IFC formats, each as a description, a
 * dot-free extension and an enum tag, and builds file-dialog filter strings from them. The IFC
 * checks work on the enum tag, not on the extension.
 */
using System.Collections.Generic;
using System.Linq;

namespace VelmeMex.TSystem.IO
{
    public class FileType
    {
        public enum FileTypeEnum
        {
            HeatingDesignProject,
            EnergyDesignProject,
            IFC4,
            IFC4ZIP,
            IFC4XML,
            IFC2x3,
            IFC2x3ZIP,
            IFC2x3XML,
            DefaultXmlFileType,
            /// <summary>The project file of the running program, whatever its extension.</summary>
            ProjectFile,
        }

        public string Description { get; set; }
        public string Extension { get; set; }
        public FileTypeEnum Type { get; set; }

        public FileType(string description, string extension, FileTypeEnum fileType)
        {

            Description = description;
            // Every dot is removed, so ".ifc" and "ifc" both store "ifc".
            Extension = extension.Replace(".", "");
            Type = fileType;
        }

        public bool IsIFC => IsIFCType(this.Type);
        public bool IsIFC4 => IsIFC4Type(this.Type);
        /// <summary>
        /// IsIFC3 covers the IFC 2x3 tags.
        /// </summary>
        public bool IsIFC3 => IsIFC3Type(this.Type);

        /// <summary>
        /// IFC 4 and IFC 2x3 share each extension, so an extension alone does not tell the schema
        /// version. A new list is built on every call.
        /// </summary>
        public static IEnumerable<FileType> GetAllIfc() => new List<FileType>()
        {
            new FileType("IFC 4", "ifc", FileTypeEnum.IFC4),
            new FileType("IFC 4 Zip", "ifczip", FileTypeEnum.IFC4ZIP),
            new FileType("IFC 4 XML", "ifcxml", FileTypeEnum.IFC4XML),
            new FileType("IFC 2x3", "ifc", FileTypeEnum.IFC2x3),
            new FileType("IFC 2x3 Zip", "ifczip", FileTypeEnum.IFC2x3ZIP),
            new FileType("IFC 2x3 XML", "ifcxml", FileTypeEnum.IFC2x3XML)
        };

        /// <summary>
        /// Gives one description and pattern pair, for example "IFC 4|*.ifc".
        /// </summary>
        public string ToFilter() => string.Join("|", Description, $"*.{Extension}");

        public static string OpenIFCFilesFilter() => "IFC files | *.ifc; *.ifcxml; *.ifczip";
        /// <summary>
        /// Joins the pairs with '|', for example "IFC 4|*.ifc|IFC 4 Zip|*.ifczip".
        /// </summary>
        public static string GetSaveFileDialogFilter(IEnumerable<FileType> fileTypes) => string.Join("|", fileTypes.Select(f => f.ToFilter()));
        /// <summary>
        /// True only for the six tags listed in GetAllIfc.
        /// </summary>
        public static bool IsIFCType(FileTypeEnum fileType) => GetAllIfc().Any(i => i.Type == fileType);
        public static bool IsIFC4Type(FileTypeEnum fileType) => new[] { FileTypeEnum.IFC4, FileTypeEnum.IFC4ZIP, FileTypeEnum.IFC4XML }.Contains(fileType);
        public static bool IsIFC3Type(FileTypeEnum fileType) => new[] { FileTypeEnum.IFC2x3, FileTypeEnum.IFC2x3ZIP, FileTypeEnum.IFC2x3XML }.Contains(fileType);

    }
}
