/*
 * Keeps every child node in a logical list while showing only the non-hidden ones in the real
 * WinForms collection, so a node can be hidden and later shown again in its original place.
 * TreeNodeCollectionEx holds both lists: actualNodes has all nodes, and visibleNodes wraps the
 * base TreeNode or TreeView collection. TreeNodeEx.Index counts positions in actualNodes, while
 * VisibilityIndex counts positions among the displayed siblings. ChangeVisibility sets the hidden
 * flag and can cascade up or down the tree, raising a TreeViewEx event for each affected node when
 * one is attached. Nodes must be added through TreeNodeCollectionEx.Add or Insert so their
 * back-reference is set; otherwise Index throws.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.TreeView
{
    #region TreeNodeCollectionEx

    /// <summary>
    /// Count, the indexer and enumeration all work on actualNodes and so include hidden nodes; only
    /// VisibleCount reads the displayed collection.
    /// </summary>
    public class TreeNodeCollectionEx : IEnumerable
    {
        private class NodeExEnumerator : IEnumerator
        {
            public List<TreeNodeEx> Nodes { get; set; }

            /// <summary>
            /// Starts before the first element. For two nodes, successive MoveNext calls move the
            /// position to 0 and 1 and return true, then to 2 and return false.
            /// </summary>
            private int position = -1;

            public NodeExEnumerator(List<TreeNodeEx> actualNodes)
            {
                this.Nodes = actualNodes;
            }

            public object Current
            {
                get
                {
                    try
                    {
                        return this.Nodes[this.position];
                    }
                    catch (IndexOutOfRangeException)
                    {
                        throw new InvalidOperationException();
                    }
                }
            }

            public bool MoveNext()
            {
                this.position++;
                return this.position < this.Nodes.Count;
            }

            public void Reset()
            {
                this.position = -1;
            }

            public IEnumerator GetEnumerator()
            {
                return this;
            }
        }

        internal List<TreeNodeEx> actualNodes = new List<TreeNodeEx>();
        internal System.Windows.Forms.TreeNodeCollection visibleNodes;

        internal TreeNodeCollectionEx(System.Windows.Forms.TreeNodeCollection treeNodeCollection)
        {
            this.visibleNodes = treeNodeCollection;
        }

        public void Clear()
        {
            this.visibleNodes.Clear();
            this.actualNodes.Clear();
        }

        public void Add(TreeNodeEx node)
        {
            // The back-reference is set first so the node can work out its Index and
            // PreviousUnhiddenNode against this collection.
            node.treeNodeCollection = this;
            this.actualNodes.Add(node);
            // A hidden node is kept only in actualNodes, so it holds its logical place but is not
            // displayed.
            if (!node.Hidden)
            {
                this.visibleNodes.Add(node);
            }
        }

        public void AddRange(TreeNodeEx[] nodes)
        {
            foreach (TreeNodeEx node in nodes)
            {
                this.Add(node);
            }
        }

        public void Remove(TreeNodeEx node)
        {
            // Clearing the back-reference makes InCollection false, so reading Index on the
            // removed node then throws.
            node.treeNodeCollection = null;
            this.actualNodes.Remove(node);
            this.visibleNodes.Remove(node);
        }

        public void Insert(TreeNodeEx node, int index)
        {
            node.treeNodeCollection = this;
            // The actualNodes insert must come first, because PreviousUnhiddenNode reads this
            // node's Index from actualNodes.
            this.actualNodes.Insert(index, node);
            if (!node.Hidden)
            {
                // Example: actual [A, B(hidden), C] and visible [A, C]; inserting D at 3 finds C,
                // whose VisibilityIndex is 1, so D is shown at visible index 2.
                if (node.PreviousUnhiddenNode != null)
                {
                    this.visibleNodes.Insert(node.PreviousUnhiddenNode.VisibilityIndex + 1, node);
                }
                else
                {
                    this.visibleNodes.Insert(0, node);
                }
            }
        }

        public int Count
        {
            get
            {
                return this.actualNodes.Count;
            }
        }

        public int VisibleCount
        {
            get
            {
                return this.visibleNodes.Count;
            }
        }

        public TreeNodeEx this[int index]
        {
            get
            {
                return this.actualNodes[index];
            }
        }

        public IEnumerator GetEnumerator()
        {
            return new NodeExEnumerator(this.actualNodes);
        }
    }

    #endregion TreeNodeCollectionEx

    #region TreeNodeEx

    public class TreeNodeEx : TreeNode
    {
        internal TreeNodeCollectionEx treeNodeCollection;
        private bool hidden = false;

        /// <summary>
        /// Hides the base Nodes so children go through the wrapper, which the constructors build
        /// around base.Nodes.
        /// </summary>
        public new TreeNodeCollectionEx Nodes { get; private set; }

        /// <summary>
        /// The cast yields null when the node is not in a tree, and throws when the hosting tree is
        /// not a TreeViewEx.
        /// </summary>
        public new TreeViewEx TreeView
        {
            get { return (TreeViewEx)base.TreeView; }
        }

        public bool Hidden
        {
            get { return this.hidden; }
        }

        /// <summary>
        /// Scans the actual siblings backwards from this node and returns the first one not hidden;
        /// it returns null at index 0 or when every earlier sibling is hidden.
        /// </summary>
        internal TreeNodeEx PreviousUnhiddenNode
        {
            get
            {
                if (this.Index == 0)
                {
                    return null;
                }

                if (!this.InCollection)
                {
                    throw new Exception("This node is not assigned to a TreeNodeCollection yet.");
                }

                for (int i = this.Index - 1; i >= 0; --i)
                {
                    if (!this.treeNodeCollection[i].hidden)
                    {
                        return this.treeNodeCollection[i];
                    }
                }

                return null;
            }
        }

        /// <summary>
        /// Example: with siblings [A(hidden), B], B has Index 1 but VisibilityIndex 0.
        /// </summary>
        public int VisibilityIndex
        {
            get { return base.Index; }
        }

        public new int Index
        {
            get
            {
                if (this.InCollection)
                {
                    return this.treeNodeCollection.actualNodes.IndexOf(this);
                }

                throw new Exception("This node is not assigned to a TreeNodeCollection yet.");
            }
        }

        internal bool InCollection
        {
            get
            {
                return this.treeNodeCollection != null;
            }
        }

        public TreeNodeEx(string text)
            : base(text)
        {
            this.Nodes = new TreeNodeCollectionEx(base.Nodes);
            this.hidden = false;
        }

        public TreeNodeEx(string text, TreeNodeEx[] children)
            : base(text)
        {
            this.Nodes = new TreeNodeCollectionEx(base.Nodes);
            this.hidden = false;
            foreach (TreeNodeEx child in children)
            {
                this.Nodes.Add(child);
            }
        }

        /// <summary>
        /// The cascades run before the early return, so ancestors and descendants are updated even
        /// when this node is already in the requested state. Each cascaded call passes false for
        /// both flags and so changes only that node.
        /// </summary>
        public void ChangeVisibility(bool isVisible, bool isCascadeUp, bool isCascadeDown)
        {
            if (isCascadeUp)
            {
                // Parent is null for a top-level node, so the upward cascade then does nothing.
                TreeNodeEx prevNode = (TreeNodeEx)Parent;
                CascadeUpCollection(prevNode, isVisible);
            }

            if (isCascadeDown)
            {
                CascadeDownCollection(this.Nodes, isVisible);
            }

            if (this.hidden == !isVisible)
            {
                return;
            }

            this.hidden = !isVisible;
            // A node outside any collection only records the flag; Add or Insert reads Hidden
            // later.
            if (this.InCollection)
            {
                if (this.hidden)
                {
                    this.treeNodeCollection.visibleNodes.Remove(this);
                }
                else if (this.PreviousUnhiddenNode != null)
                {
                    this.treeNodeCollection.visibleNodes.Insert(this.PreviousUnhiddenNode.VisibilityIndex + 1, this);
                }
                else
                {
                    this.treeNodeCollection.visibleNodes.Insert(0, this);
                }
            }
        }

        private void CascadeUpCollection(TreeNodeEx nodeParent, bool isVisible)
        {
            // Without a tree, every ancestor changes. Otherwise each ancestor raises the event:
            // CancelCascade stops the walk, and Handled skips that ancestor but the walk goes on
            // upward.
            while (nodeParent != null)
            {
                if (this.TreeView == null)
                {
                    nodeParent.ChangeVisibility(isVisible, false, false);
                    nodeParent = (TreeNodeEx)nodeParent.Parent;
                    continue;
                }

                CascadeNodeEventArgs args = this.TreeView.RaiseCascadeNodeEvent(this, nodeParent);
                if (args.CancelCascade == true)
                {
                    break;
                }

                if (args.Handled == false)
                {
                    nodeParent.ChangeVisibility(isVisible, false, false);
                }

                nodeParent = (TreeNodeEx)nodeParent.Parent;
            }
        }

        /// <summary>
        /// Descendants are visited depth first. CancelCascade breaks only the loop over the current
        /// sibling collection, so the caller's level goes on; Handled skips both that node and its
        /// whole subtree.
        /// </summary>
        private void CascadeDownCollection(TreeNodeCollectionEx nodeCollection, bool isVisible)
        {
            foreach (TreeNodeEx node in nodeCollection)
            {
                if (this.TreeView == null)
                {
                    node.ChangeVisibility(isVisible, false, false);
                    CascadeDownCollection(node.Nodes, isVisible);
                    continue;
                }

                CascadeNodeEventArgs args = this.TreeView.RaiseCascadeNodeEvent(this, node);
                if (args.CancelCascade == true)
                {
                    break;
                }

                if (args.Handled == false)
                {
                    node.ChangeVisibility(isVisible, false, false);
                    if (node.Nodes.Count > 0)
                    {
                        CascadeDownCollection(node.Nodes, isVisible);
                    }
                }
            }
        }
    }

    #endregion TreeNodeEx
}
