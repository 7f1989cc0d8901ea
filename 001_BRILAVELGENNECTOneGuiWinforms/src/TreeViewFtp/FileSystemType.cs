namespace BRILAVEL.GENNECT.One.Gui.Winforms.TreeViewFtp
{
    /// <summary>Local File System Item type.</summary>
    public enum FileSystemType
    {
        /// <summary>File.</summary>
        File,
        /// <summary>Directory or folder.</summary>
        Directory,
        /// <summary>Link - Only applicable to unix file systems.</summary>
        Link
    }
}
