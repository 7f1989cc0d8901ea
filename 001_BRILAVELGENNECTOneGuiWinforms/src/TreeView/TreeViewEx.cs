using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using System;
using System.Linq.Expressions;
using System.Reflection;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.TreeView
{
    public class TreeViewEx : System.Windows.Forms.TreeView
    {
        public delegate void CascadeNodeEventHanlder(object sender, CascadeNodeEventArgs e);
        public event CascadeNodeEventHanlder CascadeNode;

        internal CascadeNodeEventArgs RaiseCascadeNodeEvent(TreeNodeEx nodeSource, TreeNodeEx nodeCurrent)
        {
            var e = new CascadeNodeEventArgs(nodeSource, nodeCurrent);
            CascadeNode?.Invoke(this, e);
            return e;
        }

        public TreeNodeCollectionEx Nodes { get; private set; }

        new public TreeNodeEx SelectedNode
        {
            get => (TreeNodeEx)base.SelectedNode;
            set => base.SelectedNode = (System.Windows.Forms.TreeNode)value;
        }

        private int ignoreClickAction = 0;

        public delegate bool Selector(TreeNodeEx node);

        [System.ComponentModel.Category("Tri-State Style")]
        [System.ComponentModel.DisplayName("Style")]
        [System.ComponentModel.Description("Style of the Tri-State for TreeView")]
        public TriStateStyles TriStateStyle { get; set; }

        /// <summary>
        /// The nodes with multi-selected
        /// </summary>
        public List<TreeNodeEx> MultiSelectedNodes
        {
            get => mMltiSelectedNodes;
            set
            {
                RemovePaintMultiSelectedNodes();
                // This clears the old list before the new one is put in its place. A caller
                // holding the old list will see it empty.
                mMltiSelectedNodes.Clear();
                mMltiSelectedNodes = value;
                PaintMultiSelectedNodes();
            }
        }

        List<TreeNodeEx> mMltiSelectedNodes = new List<TreeNodeEx>();

        /// <summary>
        /// Recording the first selected node. It will be changed when the control key is clicked
        /// </summary>
        public TreeNodeEx FirstSelectedNode { get; private set; }

        /// <summary>
        /// Recording the last selected node
        /// </summary>
        public TreeNodeEx LastSelectedNode { get; private set; }

        public bool IsFirstView { get; private set; }

        public bool IsPW8001Bin { get; private set; }

        public bool IsPW8001Name { get; private set; }

        public TreeViewEx()
        {
            Nodes = new TreeNodeCollectionEx(base.Nodes);

            // Create ImageList to custom checkboxes
            StateImageList = new ImageList();
            // The images are added in order 0 unchecked, 1 checked, 2 mixed. The StateImageIndex
            // values used all over this class depend on this order.
            for (var i = 0; i < 3; i++)
            {
                var bmp = new Bitmap(16, 16);
                var g = Graphics.FromImage(bmp);
                switch (i)
                {
                    case 0: CheckBoxRenderer.DrawCheckBox(g, new Point(0, 1), System.Windows.Forms.VisualStyles.CheckBoxState.UncheckedNormal); break;
                    case 1: CheckBoxRenderer.DrawCheckBox(g, new Point(0, 1), System.Windows.Forms.VisualStyles.CheckBoxState.CheckedNormal); break;
                    case 2: CheckBoxRenderer.DrawCheckBox(g, new Point(0, 1), System.Windows.Forms.VisualStyles.CheckBoxState.MixedNormal); break;
                }
                StateImageList.Images.Add(bmp);
                // Only the Graphics is disposed. Each bitmap stays alive because the image list
                // keeps using it.
                g.Dispose();
            }
        }

        /// <summary>
        /// Load Source Items
        /// </summary>
        /// <param name="sourceItems">Source items</param>
        public void LoadSourceItems(List<SourceItemBase> sourceItems, bool isChecked = false)
        {
            EnableDoubleBuffering(this);

            BeginUpdate();
            Nodes.Clear();

            foreach (var item in sourceItems)
            {
                var parent = new TreeNodeEx(item.DisplayName);
                parent.Text = item.DisplayName;
                parent.ImageIndex = item.IconIndex;
                parent.SelectedImageIndex = item.IconIndex;
                // IsFirstView and both flags are reset for each root, so the first-view rules
                // depend only on items under the current root.
                IsFirstView = true;
                IsPW8001Bin = false;
                IsPW8001Name = false;
                parent.Checked = isChecked;
                parent.StateImageIndex = isChecked ? 1 : 0;
                parent.Tag = item;
                foreach (var child in item.SubItems)
                {
                    CreateTreeNodeEx(parent, child, isChecked);
                }
                IsFirstView = false;
                Nodes.Add(parent);
                parent.Expand();
            }
            EndUpdate();
        }

        /// <summary>
        /// make a node to filter
        /// </summary>
        /// <param name="filter">for filtering</param>
        /// <param name="isCascadeUp">make parents to show that matched node</param>
        /// <param name="isCascadeDown"></param>
        public void Filter(Selector filter, bool isCascadeUp = false, bool isCascadeDown = false)
        {
            Filter(filter, Nodes, isCascadeUp, isCascadeDown);
        }

        /// <summary>
        /// get checked channels count
        /// </summary>
        /// <returns>checked channels count</returns>
        public long GetCheckedItemCount()
        {
            long checkedCount = 0;
            if (this == null || Nodes == null || Nodes.Count == 0)
            {
                return checkedCount;
            }
            else
            {
                checkedCount = GetCheckedItemCount(Nodes);
                return checkedCount;
            }
        }

        /// <summary>
        /// make check / uncheck all visible and expanded checkboxes
        /// </summary>
        /// <param name="isChecked">true : check / false : uncheck</param>
        public void ChangeAllExpandedAndVisibleCheckedState(bool isChecked)
        {
            if (this == null || Nodes == null || Nodes.Count == 0)
            {
                return;
            }
            ChangeAllExpandedAndVisibleCheckedState(isChecked, Nodes);
        }

        /// <summary>
        /// get a dictionary that has pair of id(string) and checked(boolean)
        /// </summary>
        /// <returns>a dictionary that has pair of id(string) and checked(boolean)</returns>
        public Dictionary<string, bool> GetChannelSelectionDictionary()
        {
            var idCheckedDictionary = new Dictionary<string, bool>();
            if (this == null || Nodes == null || Nodes.Count == 0)
            {
                return idCheckedDictionary;
            }
            else
            {
                idCheckedDictionary = GetChannelSelectionDictionary(Nodes);
                return idCheckedDictionary;
            }
        }

        /// <summary>
        /// Paint the color of multi-selected nodes
        /// Only before the calling, the instance of mMltiSelectedNodes is re-constructed or values are changed
        /// </summary>
        protected void PaintMultiSelectedNodes()
        {
            foreach (TreeNodeEx node in mMltiSelectedNodes)
            {
                node.BackColor = SystemColors.Highlight;
                node.ForeColor = SystemColors.HighlightText;
            }
        }

        /// <summary>
        /// Remove the paint of multi-selected nodes
        /// Only before the calling, the instance of mMltiSelectedNodes is re-constructed or values are changed
        /// </summary>
        protected void RemovePaintMultiSelectedNodes()
        {
            if (mMltiSelectedNodes.Count == 0) return;
            // The colors to restore come from this TreeView, so nodes that were removed from the
            // tree are restored as well.
            foreach (TreeNodeEx nodeEx in mMltiSelectedNodes)
            {
                nodeEx.BackColor = BackColor;
                nodeEx.ForeColor = ForeColor;
            }
        }

        #region Overriders

        protected override void OnCreateControl()
        {
            // Override base checkboxes
            base.OnCreateControl();
            // The built-in checkboxes are turned off so that the three-state images in
            // StateImageList are drawn in their place.
            CheckBoxes = false;
            // The counter makes OnAfterCheck return early, so that setting Checked on many
            // children does not start a cascade for each one.
            ignoreClickAction++;
            // Nodes that still have no state image (-1) get the unchecked image here;
            // ChangeUninitialisedNodesOnly keeps already set nodes as they are.
            UpdateChildState(Nodes.visibleNodes, 0, false, true);
            ignoreClickAction--;
        }

        protected override void OnAfterExpand(TreeViewEventArgs e)
        {
            var node = e.Node as TreeNodeEx;
            base.OnAfterExpand(e);
            ignoreClickAction++;
            // Children shown for the first time on expand take the parent's image index and
            // Checked value, so a checked or mixed parent passes its state down to them.
            UpdateChildState(node.Nodes.visibleNodes, node.StateImageIndex, node.Checked, true);
            ignoreClickAction--;
        }

        protected override void OnBeforeSelect(TreeViewCancelEventArgs e)
        {
            base.OnBeforeSelect(e);

            //Control + Shift
            bool controlModifierKeys = (ModifierKeys == Keys.Control);
            // Both are exact matches, so pressing Ctrl and Shift together counts as neither of
            // them.
            bool shiftModifierKeys = (ModifierKeys == Keys.Shift);

            //Control
            if (controlModifierKeys)
            {
                //this node was selected previously, cancel the selecting
                if (mMltiSelectedNodes.Contains((TreeNodeEx)e.Node))
                {
                    e.Cancel = true;
                    RemovePaintMultiSelectedNodes();
                    mMltiSelectedNodes.Remove((TreeNodeEx)e.Node);
                    PaintMultiSelectedNodes();
                    return;
                }
                else if (FirstSelectedNode != null && FirstSelectedNode.Level != e.Node.Level)
                {
                    e.Cancel = true;
                    return;
                }
            }

            //Record last selected node
            LastSelectedNode = (TreeNodeEx)e.Node;

            //Record first selected node
            if (shiftModifierKeys == false)
            {
                FirstSelectedNode = (TreeNodeEx)e.Node;
            }
        }

        protected override void OnAfterSelect(TreeViewEventArgs e)
        {
            base.OnAfterSelect(e);

            //Control + Shift
            bool controlModifierKeys = (ModifierKeys == Keys.Control);
            bool shiftModifierKeys = (ModifierKeys == Keys.Shift);

            //Control
            if (controlModifierKeys)
            {
                if (mMltiSelectedNodes.Contains((TreeNodeEx)e.Node) == false)
                {
                    mMltiSelectedNodes.Add((TreeNodeEx)e.Node);
                }
                else
                {
                    RemovePaintMultiSelectedNodes();
                    mMltiSelectedNodes.Remove((TreeNodeEx)e.Node);
                }
                PaintMultiSelectedNodes();
                return;
            }

            //Shift
            if (shiftModifierKeys)
            {
                Queue<TreeNodeEx> willSelectNodeQueue = new Queue<TreeNodeEx>();
                TreeNodeEx first = FirstSelectedNode;
                TreeNodeEx last = (TreeNodeEx)e.Node;

                //If the two nodes is same node,do nothing
                if (first == null || IsRelationParentChildOrIdentical(first, last))
                {
                    willSelectNodeQueue.Clear();
                }
                //Has relation of parent-child? no hep
                else
                {
                    //If first and last node ara all root node,or they are in a same level,select nodes between them
                    if ((first.Parent == null && last.Parent == null) ||
                        (first.Parent != null && first.Parent.Nodes.Contains(last)))
                    {
                        int firstIndex = first.Index;
                        int lastIndex = last.Index;

                        //Make sure that the first is smaller than the last
                        if (lastIndex < firstIndex)
                        {
                            var temp = first;
                            first = last;
                            last = temp;
                            firstIndex = first.Index;
                            lastIndex = last.Index;
                        }

                        // The loop walks NextNode from the lower index through the higher one, and
                        // adds only nodes that are not already selected.
                        for (var i = firstIndex; i <= lastIndex; ++i)
                        {
                            if (mMltiSelectedNodes.Contains(first) == false)
                            {
                                willSelectNodeQueue.Enqueue(first);
                            }
                            first = (TreeNodeEx)first.NextNode;
                        }
                    }
                    else
                    {
                        willSelectNodeQueue.Clear();
                    }
                }

                mMltiSelectedNodes.AddRange(willSelectNodeQueue);
                PaintMultiSelectedNodes();
                return;
            }

            //No Control and No Shift
            if (mMltiSelectedNodes != null && mMltiSelectedNodes.Count > 0)
            {
                RemovePaintMultiSelectedNodes();
                mMltiSelectedNodes.Clear();
            }
            // A plain click makes the clicked node the only entry in the multi-selection, but it
            // is not painted; the native selection highlight shows it.
            mMltiSelectedNodes.Add((TreeNodeEx)e.Node);
        }

        protected override void OnAfterCheck(TreeViewEventArgs e)
        {
            var node = e.Node as TreeNodeEx;
            if (ignoreClickAction > 0)
            {
                return;
            }
            // The counter is raised before the cascade because UpdateChildState and
            // UpdateParentState set Checked again, which raises OnAfterCheck again; without it the
            // cascade would run again for every node it reaches.
            ignoreClickAction++;
            node.StateImageIndex = node.Checked ? 1 : 0;
            // ChangeUninitialisedNodesOnly is false here, so a user click overwrites every visible
            // descendant, including children whose state was set before.
            UpdateChildState(node.Nodes.visibleNodes, node.StateImageIndex, node.Checked, false);
            // After the children are set, ancestors are worked out again from their children's
            // image indexes, working upward.
            UpdateParentState(node.Parent);
            ignoreClickAction--;

            base.OnAfterCheck(e);
        }

        protected override void OnNodeMouseClick(TreeNodeMouseClickEventArgs e)
        {
            var node = e.Node as TreeNodeEx;
            base.OnNodeMouseClick(e);

            TreeViewHitTestInfo info = HitTest(e.X, e.Y);
            if (info == null) return;
            if (info.Location != TreeViewHitTestLocations.StateImage) return;

            // Single click action
            node.Checked = !node.Checked;
        }
        #endregion

        /// <summary>
        /// setting a checkbox right for node
        /// if node is single state always check while mouse clicking
        /// but if node is tri state depen on that node's uncertainty,it will be change to check,uncheck or indeterminate
        /// when the checkbox state change from Indeterminate back to uncheck or check. mouse clicking will first remove
        /// indeterminate state and when there is no indeterminate in that node there will be check and unchecked again.
        /// </summary>
        /// <param name="Nodes">the children</param>
        /// <param name="StateImageIndex">last whole node state</param>
        /// <param name="Checked">last checked state</param>
        /// <param name="ChangeUninitialisedNodesOnly">True if only children added on expand</param>
        protected void UpdateChildState(TreeNodeCollection Nodes, int StateImageIndex, bool Checked, bool ChangeUninitialisedNodesOnly)
        {
            //we need to report ALL child node if they are not uninitialized (StateImageIndex <> -1)
            //or if a node is expanded over a uninitialized node all uninitialized child node will be 
            //iteratet in collapsed mode this will succeed while "node.Nodes" iterates over all child nodes
            foreach (TreeNode child in Nodes)
            {
                //this check controls  child update
                if (ChangeUninitialisedNodesOnly && child.StateImageIndex != -1) continue;
                //statemageindex react on mouse click a bool checked will be updated silently
                child.StateImageIndex = StateImageIndex;
                child.Checked = Checked;
                ((SourceItemBase)child.Tag).CheckState = (CheckedState)StateImageIndex;
                // now every child node will be checked recursive to build complete state
                if (child.Nodes.Count > 0)
                    UpdateChildState(child.Nodes, StateImageIndex, Checked, ChangeUninitialisedNodesOnly);
            }
        }

        /// <summary>
        /// set the checkbox for parent by child node's state
        /// </summary>
        /// <param name="tn"> node that checkbox should update state for</param>
        protected void UpdateParentState(TreeNode tn)
        {
            if (tn == null) return;
            //reporting the state may be all checked, unchecked, indeterminte
            var oldCheckBoxState = tn.StateImageIndex;
            var unchecked_cnt = 0;
            var checked_cnt = 0;
            var indeterminate_cnt = 0;
            foreach (TreeNode child in tn.Nodes)
                if (child.StateImageIndex == 1) checked_cnt++;
                else if (child.StateImageIndex == 2) { indeterminate_cnt++; break; }
                else unchecked_cnt++;

            // Tri-State Validation
            if (TriStateStyle == TriStateStyles.Validation && indeterminate_cnt == 0)
                if (unchecked_cnt == 0)
                    tn.Checked = true;
                else
                    tn.Checked = false;

            // Image indexes match the StateImageList built in the constructor: 0 unchecked, 1
            // checked, 2 mixed. The same numbers are cast to CheckedState for the item.
            int imgIndex = 1;
            if (indeterminate_cnt > 0)
            {
                imgIndex = 2;
                ((SourceItemBase)tn.Tag).CheckState = CheckedState.Mixed;
            }
            else if (checked_cnt > 0 && unchecked_cnt == 0)
            {
                if (tn.Checked)
                {
                    imgIndex = 1;
                    ((SourceItemBase)tn.Tag).CheckState = CheckedState.Checked;
                }
                else
                {
                    imgIndex = 2;
                    ((SourceItemBase)tn.Tag).CheckState = CheckedState.Mixed;
                }
            }
            else if (checked_cnt > 0)
            {
                imgIndex = 2;
                ((SourceItemBase)tn.Tag).CheckState = CheckedState.Mixed;
            }
            else if (tn.Checked)
            {
                imgIndex = 2;
                ((SourceItemBase)tn.Tag).CheckState = CheckedState.Mixed;
            }
            else
            {
                imgIndex = 0;
                ((SourceItemBase)tn.Tag).CheckState = CheckedState.UnChecked;
            }

            tn.StateImageIndex = imgIndex;

            //*** if checkbox state is changing we need to update its parent again
            //notice that this part of code is importent otherwise "automatic" 
            //statechange of node works NOT properly
            if (oldCheckBoxState != tn.StateImageIndex && tn.Parent != null)
                UpdateParentState(tn.Parent);
        }

        /// <summary>
        /// whether relation between two nodes is Parent-child or identical
        /// </summary>
        /// <param name="n1">node 1</param>
        /// <param name="n2">node 2</param>
        /// <returns></returns>
        protected bool IsRelationParentChildOrIdentical(TreeNode n1, TreeNode n2)
        {
            bool relation = IsParentOrIdentical(n1, n2);
            if (relation == false)
            {
                relation = IsParentOrIdentical(n2, n1);
            }
            return relation;
        }

        /// <summary>
        /// whether node parent is parent to child or is identical to child
        /// </summary>
        /// <param name="parent">parent node</param>
        /// <param name="child">child node</param>
        protected bool IsParentOrIdentical(TreeNode parent, TreeNode child)
        {
            if (parent == child)
            {
                return true;
            }
            bool isParentOfChild = false;
            for (TreeNode current = child; !isParentOfChild && current != null; current = current.Parent)
            {
                if (current == parent)
                {
                    isParentOfChild = true;
                }
            }
            return isParentOfChild;
        }

        private void CreateTreeNodeEx(TreeNodeEx parent, SourceItemBase item, bool isChecked = false)
        {
            //For folder node
            if (item.SubItems.Count > 0)
            {
                var tn = new TreeNodeEx(item.DisplayName);
                tn.Text = item.DisplayName;
                tn.ImageIndex = item.IconIndex;
                tn.SelectedImageIndex = item.IconIndex;
                tn.Tag = item;
                // While the first view loads and both the BIN and the PW8001/PW4001 flags are set,
                // folders are checked by default, except those whose names start with these
                // prefixes. The flags are set only after this check and stay set for later
                // siblings. So which nodes are affected depends on the order in which the items
                // come.
                if (isChecked == false && IsFirstView && IsPW8001Bin && IsPW8001Name)
                {
                    if (item.DisplayName.StartsWith("HU") ||
                        item.DisplayName.StartsWith("HI") ||
                        item.DisplayName.StartsWith("HP") ||
                        item.DisplayName.StartsWith("HF") ||
                        item.DisplayName.StartsWith("IHU") ||
                        item.DisplayName.StartsWith("IHI"))
                    {
                        tn.Checked = isChecked;
                        tn.StateImageIndex = isChecked ? 1 : 0;
                    }
                    else
                    {
                        tn.Checked = true;
                        tn.StateImageIndex = 1;
                    }
                }
                else
                {
                    tn.Checked = isChecked;
                    tn.StateImageIndex = isChecked ? 1 : 0;
                }

                // The flags are set after the node is styled, so they change the nodes handled
                // after this one and not this node.
                if (item.DisplayName.EndsWith("BIN")) IsPW8001Bin = true;
                if (item.DisplayName.StartsWith("PW8001") || item.DisplayName.StartsWith("PW4001")) IsPW8001Name = true;

                foreach (var child in item.SubItems)
                {
                    CreateTreeNodeEx(tn, child, isChecked);
                }
                // A folder that has no checked leaf under it is cleared, whatever default was set
                // above.
                if (GetCheckedItemCount(tn.Nodes) == 0)
                {
                    tn.Checked = false;
                    tn.StateImageIndex = 0;
                }
                parent.Nodes.Add(tn);
            }
            //For leaf node
            else
            {
                var leaf = new TreeNodeEx(item.DisplayName);
                leaf.Text = item.DisplayName;
                leaf.ImageIndex = item.IconIndex;
                leaf.SelectedImageIndex = item.IconIndex;
                leaf.Tag = item;

                // Unlike the folder branch, this does not check isChecked. The default checking
                // also happens when the caller asked for checked nodes.
                if (IsFirstView && IsPW8001Bin && IsPW8001Name)
                {
                    if (item.DisplayName.StartsWith("HU") ||
                        item.DisplayName.StartsWith("HI") ||
                        item.DisplayName.StartsWith("HP") ||
                        item.DisplayName.StartsWith("HF") ||
                        item.DisplayName.StartsWith("IHU") ||
                        item.DisplayName.StartsWith("IHI"))
                    {
                        leaf.Checked = isChecked;
                        leaf.StateImageIndex = isChecked ? 1 : 0;
                    }
                    else
                    {
                        leaf.Checked = true;
                        leaf.StateImageIndex = 1;
                    }
                }
                else
                {
                    leaf.Checked = isChecked;
                    leaf.StateImageIndex = isChecked ? 1 : 0;
                }

                if (item.DisplayName.EndsWith("BIN")) IsPW8001Bin = true;
                if (item.DisplayName.StartsWith("PW8001") || item.DisplayName.StartsWith("PW4001")) IsPW8001Name = true;

                parent.Nodes.Add(leaf);
            }
        }

        /// <summary>
        /// get checked channels count
        /// </summary>
        /// <param name="nodes">nodes to iterate</param>
        /// <returns>the number of edged channels</returns>
        private long GetCheckedItemCount(TreeNodeCollectionEx nodes)
        {
            long checkedCount = 0;
            foreach (TreeNodeEx node in nodes)
            {
                long tempCount = 0;
                // Only leaves are counted. A folder adds up the count of its children, whatever
                // its own Checked value.
                if (node.Nodes == null || node.Nodes.Count == 0)
                {
                    if (node.Checked == true)
                    {
                        tempCount++;
                    }
                }
                else
                {
                    tempCount = GetCheckedItemCount(node.Nodes);
                }
                checkedCount += tempCount;
            }
            return checkedCount;
        }

        /// <summary>
        /// make check / uncheck all visible and expanded checkboxes
        /// </summary>
        /// <param name="isChecked">true : check / false : uncheck</param>
        /// <param name="nodes">nodes to iterate</param>
        private void ChangeAllExpandedAndVisibleCheckedState(bool isChecked, TreeNodeCollectionEx nodes)
        {
            if (nodes == null || nodes.Count == 0)
            {
                return;
            }

            foreach (TreeNodeEx node in nodes)
            {
                if (node.Hidden == false)
                {
                    // Children of collapsed folders are not changed. Only leaves that can be seen
                    // are changed, at any depth along an expanded path.
                    if (node.IsExpanded == true)
                    {
                        if (node.Nodes == null || node.Nodes.Count == 0)
                        {
                            if (node.Checked != isChecked)
                            {
                                node.Checked = isChecked;
                            }
                        }
                        else
                        {
                            ChangeAllExpandedAndVisibleCheckedState(isChecked, node.Nodes);
                        }
                    }
                    else
                    {
                        if (node.Nodes == null || node.Nodes.Count == 0)
                        {
                            if (node.Checked != isChecked)
                            {
                                node.Checked = isChecked;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// make a node to filter
        /// </summary>
        /// <param name="filter">for filtering</param>
        private void Filter(Selector filter, TreeNodeCollectionEx nodeCollection, bool isCascadeUp = false, bool isCascadeDown = false)
        {
            BeginUpdate();
            // actualNodes is walked so that hidden nodes can match the filter again and be shown.
            foreach (TreeNodeEx node in nodeCollection.actualNodes)
            {
                if (filter(node))
                {
                    node.ChangeVisibility(true, isCascadeUp, isCascadeDown);
                }
                else
                {
                    node.ChangeVisibility(false, isCascadeUp, isCascadeDown);
                }
                if (node.Nodes.Count > 0)
                {
                    Filter(filter, node.Nodes, isCascadeUp, isCascadeDown);
                }
            }

            // ExpandAll runs at every level of the recursion, inside the nested BeginUpdate and
            // EndUpdate pair.
            ExpandAll();
            EndUpdate();
        }

        /// <summary>
        /// get a dictionary that has pair of id(string) and checked(boolean)
        /// </summary>
        /// <param name="nodes"></param>
        /// <returns>a dictionary that has pair of id(string) and checked(boolean)</returns>
        public Dictionary<string, bool> GetChannelSelectionDictionary(TreeNodeCollectionEx nodes)
        {
            var channelSelectoinDictionary = new Dictionary<string, bool>();
            foreach (TreeNodeEx node in nodes)
            {
                Dictionary<string, bool> idCheckedDictionary = new Dictionary<string, bool>();
                if (node.Nodes == null || node.Nodes.Count == 0)
                {
                    SourceItemBase si = node.Tag as SourceItemBase;
                    if (si != null &&
                        idCheckedDictionary.ContainsKey(si.Id) == false)
                    {
                        idCheckedDictionary[si.Id] = node.Checked;
                    }
                }
                else
                {
                    idCheckedDictionary = GetChannelSelectionDictionary(node.Nodes);
                }
                foreach (var pair in idCheckedDictionary)
                {
                    // When two leaves have the same Id, the first one found keeps its checked
                    // value.
                    if (channelSelectoinDictionary.ContainsKey(pair.Key) == false)
                    {
                        channelSelectoinDictionary[pair.Key] = pair.Value;
                    }
                }
            }
            return channelSelectoinDictionary;
        }

        /// <summary>
        /// enable treeviewex double buffering to ignore flickering
        /// </summary>
        /// <param name="control">control which enable doublebuffer</param>
        private static void EnableDoubleBuffering(Control control)
        {
            // DoubleBuffered is protected, so it is set through reflection.
            control.GetType().InvokeMember(
                "DoubleBuffered",
                BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.SetProperty,
                null,
                control,
                new object[] { true });
        }
    }
}
