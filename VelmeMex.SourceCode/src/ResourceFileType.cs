namespace VelmeMex.SourceCode
{
    /// <summary>
    /// Kind of a resource file, taken from its extension (see ResourceFile.SetType).
    /// </summary>
    public enum ResourceFileType
    {
        Undefined,
        Library,
        Resx,
        Picture
    }
}
