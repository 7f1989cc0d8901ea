using System.Collections.Generic;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.TreeView
{
    /// <summary>
    /// Provides a base class for any object that is displayed in a TreeView.
    /// </summary>
    public abstract class SourceItemBase
    {
        /// <summary>
        /// Gets or sets a unique identifier for this SourceItemBase.
        /// </summary>
        public string Id { get; set; }

        /// <summary>
        /// Gets or sets the name of the SourceItemBase displayed in the TreeView.
        /// </summary>
        public string DisplayName { get; set; }

        /// <summary>
        /// Gets or sets the index of the associated icon for this node.
        /// </summary>
        public int IconIndex { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether this SourceItemBase is a group.
        /// </summary>
        public bool IsGroup { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether the group has any sub groups.
        /// </summary>
        public bool HasSubGroup { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether any nodes containing this item should be displayed.
        /// </summary>
        public bool Visible { get; set; }

        /// <summary>
        /// Gets or sets the check state of the <see cref="SourceItemBase"/> in the TreeView.
        /// </summary>
        public CheckedState CheckState { get; set; }

        /// <summary>
        /// Gets or sets the sub items of this SourceItemBase.
        /// </summary>
        public List<SourceItemBase> SubItems { get; set; }

        /// <summary>
        /// Gets or sets the source object of this SourceItemBase.
        /// To save original object for later use.
        /// </summary>
        public object SourceObject { get; set; }

        /// <summary>
        /// Initializes a new instance of the <see cref="SourceItemBase"/> class.
        /// </summary>
        public SourceItemBase()
        {
            this.Id = string.Empty;
            this.DisplayName = string.Empty;
            // -1 marks an item with no icon.
            this.IconIndex = -1;
            this.IsGroup = false;
            this.HasSubGroup = false;
            // Items are visible until they are hidden on purpose.
            this.Visible = true;
            this.CheckState = CheckedState.UnChecked;
            this.SubItems = new List<SourceItemBase>();
            this.SourceObject = null;
        }

        /// <summary>
        /// Gets this sub group items of this node.
        /// </summary>
        /// <returns>Return sub group items.</returns>
        public List<SourceItemBase> GetSubItems()
        {
            // Returns the live list, not a copy.
            return this.SubItems;
        }
    }
}
