namespace BRILAVEL.GENNECT.One.Gui.Winforms.TreeViewFtp
{
    /// <summary>
    /// File system item icon index which is shared
    /// between LocalFileSystem and FtpTreeView.
    /// </summary>
    public enum ItemIconIndex
    {
        /// <summary>FTP Root icon.</summary>
        FtpRoot = 0,
        /// <summary>Local and FTP folder icon.</summary>
        Folder = 1,
        /// <summary>Local and FTP file icon.</summary>
        File = 2
    }
}
