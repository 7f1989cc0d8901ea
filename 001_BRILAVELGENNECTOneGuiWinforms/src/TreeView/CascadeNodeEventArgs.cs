using System;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.TreeView
{
    /// <summary>
    /// Raised for each node reached while a change cascades up or down the tree.
    /// Handled: the handler took care of this node. CancelCascade: stop the cascade here.
    /// </summary>
    public class CascadeNodeEventArgs : EventArgs
    {
        /// <summary>
        /// Node the cascade started from.
        /// </summary>
        public TreeNodeEx NodeSource { get; private set; }

        /// <summary>
        /// Node the cascade has reached.
        /// </summary>
        public TreeNodeEx NodeCurrent { get; private set; }

        public bool Handled { get; set; } = false;

        public bool CancelCascade { get; set; } = false;

        public CascadeNodeEventArgs(TreeNodeEx nodeSource, TreeNodeEx nodeCurrent)
        {
            this.NodeSource = nodeSource;
            this.NodeCurrent = nodeCurrent;
        }
    }
}
