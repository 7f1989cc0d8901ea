namespace BRILAVEL.GENNECT.One.Gui.Winforms.TreeView
{
    using System;

    /// <summary>
    /// Directory tree view node selected event arguments.
    /// </summary>
    public class DirectoryTreeViewNodeSelectedEventArgs : EventArgs
    {
        /// <summary>
        /// Gets or sets set the node tag data object includes in <see cref="IDirectoryItemData" />.
        /// </summary>
        public object NodeTagData { get; set; }

        /// <summary>
        /// Gets or sets the tag name of the <see cref="DirectoryTreeView{T}"/>.
        /// </summary>
        public string TagName { get; set; } = string.Empty;

        /// <summary>
        /// Gets or sets the full path from root node.
        /// </summary>
        public string FullPath { get; set; } = string.Empty;

        /// <summary>
        /// Gets or sets the inner path that convert from <see cref="DirectoryTreeView{T}"/> automatically.
        /// </summary>
        public string FullPathInner { get; set; } = string.Empty;

        /// <summary>
        /// Initializes a new instance of the <see cref="DirectoryTreeViewNodeSelectedEventArgs"/> class.
        /// </summary>
        public DirectoryTreeViewNodeSelectedEventArgs()
        {
            // These repeat the property initializers, so the event never starts with null strings.
            this.TagName = string.Empty;
            this.FullPath = string.Empty;
            this.FullPathInner = string.Empty;
            this.NodeTagData = null;
        }
    }
}
