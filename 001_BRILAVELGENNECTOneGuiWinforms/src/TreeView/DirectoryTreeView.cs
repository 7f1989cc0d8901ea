using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.TreeView
{
    /// <summary>
    /// Directory tree view.
    /// The tree view items be converted to <see cref="IDirectoryItemData"/> object automatically.
    /// </summary>
    /// <typeparam name="T">The data object. This must implement <see cref="IDirectoryItemData"/> interface.</typeparam>
    public class DirectoryTreeView<T> : System.Windows.Forms.TreeView where T : IDirectoryItemData, new()
    {
        /// <summary>
        /// The directory tree view node selected event handler.
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="args">The directory tree view node selected event args.</param>
        public delegate void DirectoryTreeViewNodeSelectedEventHandler(object sender, DirectoryTreeViewNodeSelectedEventArgs args);

        private const int NODE_PART_SPACE = 2;      // Using when draw tree view node parts

        private const int NODE_EXPAND_DISTANCE = 25;    // Using when draw tree view node parts

        /// <summary>
        /// The directory tree view node selected event.
        /// Events will fire when tree view node selected.
        /// </summary>
        public event DirectoryTreeViewNodeSelectedEventHandler DirectoryTreeViewNodeSelected;

        /// <summary>
        /// Gets or sets a value indicating whether the special root node displays as the top level node or not.
        /// </summary>
        /// <remarks>
        /// 1. Cloud root node will be add automatically if not added by special item.
        /// 2. Remind use <see cref="GetDirectoryPath"/> function to get the directory path from node correctly if sets true.
        /// 3. Remind use <see cref="GetRootNode"/> function to get either the root node correctly if sets true.
        /// </remarks>
        [Category("Miscellaneous")]
        [Description("Whether the special root node displays as the top level node")]
        [DefaultValue(false)]
        public bool IsDisplayRoot { get; set; }

        /// <summary>
        /// Gets of sets a value indicating whether the node image displays or not.
        /// </summary>
        [Category("Miscellaneous")]
        [Description("Whether the node image displays or not")]
        [DefaultValue(true)]
        public bool IsShowNodeImage { get; set; } = true;

        /// <summary>
        /// Gets all the items.
        /// </summary>
        public List<T> Items
        {
            get { return mItems; }
            // Returns the live list, so callers that change it change what Load compares against
            // on its next call.
            private set
            {
                mItems = value;
            }
        }

        /// <summary>
        /// Load keeps this same list instance: it clears it and refills it rather than replacing
        /// it.
        /// </summary>
        private List<T> mItems = new List<T>();

        /// <summary>
        /// Using for the directory path name separate.
        /// </summary>
        private char mPathSepalator = '/';

        /// <summary>
        /// Preset the tree view node images.
        /// </summary>
        private Dictionary<TreeViewItemType, Bitmap> mNodeBitmaps = new Dictionary<TreeViewItemType, Bitmap>()
        {
            { TreeViewItemType.Root, new Bitmap(Assembly.GetExecutingAssembly().GetManifestResourceStream("BRILAVEL.GENNECT.One.Gui.Winforms.Resources.CLOUD_ROOT_EMBEDDED_16.png")) },
            { TreeViewItemType.NormalFolder, new Bitmap(Assembly.GetExecutingAssembly().GetManifestResourceStream("BRILAVEL.GENNECT.One.Gui.Winforms.Resources.FOLDER_EMBEDDED_16.png")) },
            { TreeViewItemType.NormalFile, new Bitmap(Assembly.GetExecutingAssembly().GetManifestResourceStream("BRILAVEL.GENNECT.One.Gui.Winforms.Resources.FILE_EMBEDDED_16.png")) }
        };

        /// <summary>
        /// Shown when a node with children is expanded; its size also fixes the size and place of
        /// the expand hit area.
        /// </summary>
        private Bitmap mExpandBitmap = new Bitmap(Assembly.GetExecutingAssembly().GetManifestResourceStream("BRILAVEL.GENNECT.One.Gui.Winforms.Resources.MINUS_EMBEDDED_16.png"));

        /// <summary>
        /// Shown when a node with children is collapsed; it is drawn at the same spot as the expand
        /// image.
        /// </summary>
        private Bitmap mCollapseBitmap = new Bitmap(Assembly.GetExecutingAssembly().GetManifestResourceStream("BRILAVEL.GENNECT.One.Gui.Winforms.Resources.PLUS_EMBEDDED_16.png"));

        /// <summary>
        /// Initializes a new instance of the <see cref="DirectoryTreeView{T}"/> class.
        /// </summary>
        public DirectoryTreeView()
        {
            // OwnerDrawAll hands all node painting to OnDrawNode, so lines, check boxes, icons and
            // highlight appear only as that method draws them.
            this.DrawMode = TreeViewDrawMode.OwnerDrawAll;
            // Every rectangle below is laid out inside this row height, so a 16-pixel icon sits
            // centred with (20 - 16) / 2 = 2 pixels above and below.
            this.ItemHeight = 20;

            // Disable the tree view flickering
            var controlStyle = ControlStyles.OptimizedDoubleBuffer;
            this.SetStyle(controlStyle, true);
            // The protected Control.SetStyle is called through reflection as well, setting the
            // same double-buffer flag a second time.
            var method = typeof(Control).GetMethod("SetStyle", BindingFlags.NonPublic | BindingFlags.Instance);
            var param = new object[] { controlStyle, true, };
            method.Invoke(this, param);
        }

        /// <summary>
        /// Load all the item data and display on the tree view.
        /// </summary>
        /// <param name="items">The item data object.</param>
        public void Load(List<T> items)
        {
            // A null list leaves the current nodes and items as they are.
            if (items == null)
            {
                return;
            }

            if (this.mItems == null)
            {
                // initialize the item data object
                this.mItems = new List<T>();
            }

            // This compares by element equality and order, so the same items in the same order
            // skip the rebuild, while a new order always triggers one.
            if (this.mItems.SequenceEqual(items) == true)
            {
                // item data object has not been changed
                return;
            }

            // first of all, clear all the node if has
            this.Nodes?.Clear();

            // clear the item data object
            this.mItems.Clear();

            // and then re-inital by the new items
            this.mItems.AddRange(items);

            // try to create virtual root item and insert to the list collection if need
            if (this.IsDisplayRoot == true)
            {
                // The check runs on the incoming list, so a Root item the caller supplies is used
                // and no default root is added beside it.
                if (items.Any(it => it.ItemType == TreeViewItemType.Root) == false)
                {
                    // The root item goes in at index 0 because ConvertDirectoryItemsToTreeNodes
                    // builds a root node only for the item at row 0.
                    this.mItems.Insert(0, new T()
                    {
                        Path = string.Empty,
                        ItemType = TreeViewItemType.Root,
                        DisplayName = "Cloud",
                    });
                }
            }

            // to convert the data item to the tree node and automatically generate the directory tree path
            this.ConvertDirectoryItemsToTreeNodes(this.mItems);

            // refresh the tree view
            this.Refresh();
        }

        /// <summary>
        /// Gets the special root node.
        /// </summary>
        /// <returns>
        /// Return null if not found.
        /// </returns>
        public TreeNode GetRootNode()
        {
            TreeNode rootNode = null;
            // Only top-level nodes are searched, because the converter places a root node only at
            // the top level.
            foreach (TreeNode node in this.Nodes)
            {
                var item = node?.Tag as IDirectoryItemData;
                if (item != null && item.ItemType == TreeViewItemType.Root)
                {
                    // this is root node
                    rootNode = node;
                    break;
                }
            }

            return rootNode;
        }

        /// <summary>
        /// Find node by input directory path.
        /// </summary>
        /// <param name="directoryPath">The directory path wants to find.
        /// For the root node is default the empty string.
        /// For a folder "sample1"  under the root is default a directory string "sample1".</param>
        /// <param name="rootNameInDirectoryPath">
        /// Wants to find with root name in directory path or not.
        /// If set true, remember keep root node not displayed.
        /// </param>
        /// <returns>
        /// Return null if not found.
        /// </returns>
        public TreeNode FindNodeByDirectoryPath(string directoryPath, bool rootNameInDirectoryPath = false)
        {
            var rootNode = this.GetRootNode();
            var rootDirectoryItemData = rootNode?.Tag as IDirectoryItemData;
            var rootDirectoryPath = rootDirectoryItemData?.Path ?? string.Empty;
            // The root path is compared before any trimming, so an empty directoryPath matches a
            // root whose path is empty.
            if (rootDirectoryItemData?.Path != null && rootDirectoryItemData.Path == directoryPath)
            {
                // equal root path, return root node
                return rootNode;
            }

            // With no root node, the search starts at the top-level nodes; otherwise it starts
            // under the root.
            var nodes = rootNode == null ? this.Nodes : rootNode.Nodes;

            if (rootNameInDirectoryPath == true && string.IsNullOrEmpty(rootDirectoryPath) == false)
            {
                // For example, with root path "Cloud" the input "Cloud/sample1" becomes "sample1";
                // the match ignores case and trims only a prefix that includes the separator.
                directoryPath = this.TrimStart(directoryPath, rootDirectoryPath + this.mPathSepalator);
            }

            TreeNode result = null;
            foreach (TreeNode nd in nodes)
            {
                var item = nd?.Tag as IDirectoryItemData;
                if (item == null)
                {
                    continue;
                }

                // Paths are compared exactly and with case, unlike the prefix trim above.
                if (item.Path == directoryPath)
                {
                    result = nd;
                    return result;
                }
                else
                {
                    // find more
                    result = FindNode(nd, directoryPath);
                    if (result != null)
                    {
                        return result;
                    }
                }
            }

            return null;
        }

        /// <summary>
        /// Gets the directory path name from the node.
        /// </summary>
        /// <param name="node">The tree view node item.</param>
        /// <param name="rootNameInDirectoryPath">
        /// Wants to get the path with the root name in directory path or not.
        /// If set true, remember set <see cref="IsDisplayRoot"/> property true too.
        /// </param>
        public string GetDirectoryPath(TreeNode node, bool rootNameInDirectoryPath = false)
        {
            var rootNode = this.GetRootNode();
            var roort = rootNode?.Tag as IDirectoryItemData;
            string rootPath = roort?.Path ?? string.Empty;
            var item = node?.Tag as IDirectoryItemData;
            if (item == null)
            {
                return string.Empty;
            }

            // A root item gives its own path only when the root name is asked for; otherwise it
            // gives the empty string that the other paths are relative to.
            if (item.ItemType == TreeViewItemType.Root)
            {
                if (rootNameInDirectoryPath)
                {
                    return item.Path ?? string.Empty;
                }
                else
                {
                    return string.Empty;
                }
            }

            if (rootNameInDirectoryPath)
            {
                if (string.IsNullOrEmpty(rootPath))
                {
                    return item.Path ?? string.Empty;
                }
                else
                {
                    // For example, root path "Cloud" and item path "a/b" give "Cloud/a/b".
                    return $"{rootPath}{this.mPathSepalator}{item.Path ?? string.Empty}";
                }
            }
            else
            {
                return item.Path ?? string.Empty;
            }
        }

        /// <summary>
        /// Focus for the tree view control if isn't focused.
        /// </summary>
        public void FocusIfNot()
        {
            if (this.Focused == true)
            {
                return;
            }

            this.Focus();
        }

        /// <summary>
        /// Draw the tree view node.
        /// </summary>
        /// <param name="e">The event argument.</param>
        /// <remarks>
        /// Notice that do not add the statement: "e.Graphics.SmoothingMode = SmoothingMode.HighQuality;" 
        /// 
        /// The reason as below:
        /// 1. owner draw mode of treeview show smoothing mode in graphics property, 
        ///    because owner draw can use TextRenderer or Graphics. 
        /// 2. Using Graphics: set SmoothingMode to HighQuality.
        /// 3. Using TextRenderer: set max width or TextFormatFlags.NoPadding flags to fit sizing.
        /// </remarks>
        protected override void OnDrawNode(DrawTreeNodeEventArgs e)
        {
            // calculate rectangles
            CalculateRectangles(e,
                out Rectangle originRect,
                out Rectangle checkRect,
                out Rectangle iconRect,
                out Rectangle textHilightRect,
                out Rectangle textRect,
                out Point lineHorizontalStart,
                out int lineHorizontalWidth);

            // get icon image object
            Image iconImage = this.GetNodeImage(e.Node);

            // draw tree node lines
            DrawNodeLines(e, lineHorizontalStart, lineHorizontalWidth);

            // draw expand/collapse icon
            DrawExpandCollapseImage(e, originRect);

            // draw the tree node check box
            DrawNodeCheckBox(e, checkRect);

            // draw the tree node icon image
            DrawNodeIconImage(e, iconImage, iconRect);

            // draw the tree node text
            DrawNodeText(e, textHilightRect, textRect);
        }

        /// <summary>
        /// Expand or collaps the node.
        /// </summary>
        /// <param name="e">The event args.</param>
        protected override void OnAfterExpand(TreeViewEventArgs e)
        {
            // fix redraw problem
            base.OnAfterExpand(e);
            // A full Refresh after expanding repaints rows whose connector lines depend on the new
            // sibling layout.
            this.Refresh();
        }

        /// <summary>
        /// Expand or collaps the hit node when mouse down..
        /// </summary>
        /// <param name="e">The event args.</param>
        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);

            // HitTest still reports positions as the built-in layout sees them, which can differ
            // from where this control draws its parts.
            TreeViewHitTestInfo info = this.HitTest(e.Location);
            TreeViewHitTestLocations location = info.Location;
            TreeNode node = info.Node;
            if (node != null)
            {
                // calculate rectangles
                Rectangle rectExpand = CalculateOriginRect(node);

                Rectangle checkRect = CalculateCheckBoxRect(node);

                var image = GetNodeImage(node);
                Rectangle iconRect = CalculateIconImageRect(node, image, checkRect);

                // A new Graphics is created here for text measurement on every mouse down.
                Rectangle textRectH;
                using (Graphics g = this.CreateGraphics())
                {
                    textRectH = CalculateTextHighlightRect(node, g, checkRect, iconRect);
                }

                // do extending work
                if (rectExpand.Contains(e.Location) && location != TreeViewHitTestLocations.PlusMinus)
                {
                    node.Toggle();
                }

                // Selection is set here only when the click is off the built-in label area,
                // because the base control already selects on label clicks.
                if (textRectH.Contains(e.Location) && location != TreeViewHitTestLocations.Label)
                {
                    this.SelectedNode = node;
                }
            }
        }

        /// <summary>
        /// The tree view node was selected.
        /// </summary>
        /// <param name="e">Gets the event args.</param>
        protected override void OnAfterSelect(TreeViewEventArgs e)
        {
            base.OnAfterSelect(e);

            if (e.Node == null)
            {
                return;
            }

            // Nodes without IDirectoryItemData in Tag never raise the selection event.
            var dataItem = e.Node.Tag as IDirectoryItemData;
            if (dataItem == null)
            {
                return;
            }

            if (this.DirectoryTreeViewNodeSelected != null)
            {
                // raise event
                this.DirectoryTreeViewNodeSelected(this, new DirectoryTreeViewNodeSelectedEventArgs()
                {
                    TagName = this.Tag?.ToString() ?? string.Empty,
                    FullPath = e.Node.FullPath,
                    FullPathInner = dataItem.Path,
                    NodeTagData = dataItem,
                });
            }
        }

        /// <summary>
        /// Convert the directory item to the tree node item when load the item data.
        /// </summary>
        /// <param name="items">The directory item convert to tree node item.</param>
        private void ConvertDirectoryItemsToTreeNodes(List<T> items)
        {
            // An empty list only clears the nodes; the loop below then has nothing to run over.
            if (items == null || items.Count == 0)
            {
                this.Nodes.Clear();
            }

            // rowindex counts every item, skipped or failed ones included, so a Root item builds a
            // node only when it is the first entry in the list.
            int rowindex = 0;
            foreach (var item in items)
            {
                try
                {
                    if (item == null)
                    {
                        continue;
                    }

                    if (item.Path == null)
                    {
                        continue;
                    }

                    if (item.ItemType == TreeViewItemType.Root)
                    {
                        if (this.IsDisplayRoot)
                        {
                            // display root, create root node
                            if (rowindex == 0)
                            {
#pragma warning disable IDE0017
                                // The root node is added before any folder, so
                                // GetTreeViewRootNodes sends all following folders under it.
                                var rootNode = this.Nodes.Add(item.DisplayName);
#pragma warning restore IDE0017
                                // The Tag is a new copy of the item holding only Path, ItemType
                                // and DisplayName.
                                var directoryItem = new T()
                                {
                                    Path = item.Path,
                                    ItemType = TreeViewItemType.Root,
                                    DisplayName = item.DisplayName,
                                };
                                rootNode.Tag = directoryItem;
                            }
                        }

                        // Root items never take part in building the path below, whether or not a
                        // root node was made.
                        continue;
                    }

                    // get path
                    List<string> paths = item.Path.Split(new char[] { this.mPathSepalator }, StringSplitOptions.RemoveEmptyEntries).ToList();
                    TreeNode previousNode = null;
                    List<string> realPaths = new List<string>();
                    for (var i = 0; i < paths.Count; i++)
                    {
                        // The last part of a file path is its file name; only its folders become
                        // nodes, so a file item never gets a node of its own.
                        if (item.ItemType == TreeViewItemType.NormalFile && i == paths.Count - 1)
                        {
                            continue;   // directory path not include file name
                        }

                        // record real path
                        realPaths.Add(paths[i]);

                        // find node, add node if not found node
                        var nodes = previousNode == null ? this.GetTreeViewRootNodes() : previousNode.Nodes;
                        // Nodes are matched by their text at each level, so items that share a
                        // leading path reuse the same folder nodes.
                        var node = this.FindNode(nodes, paths[i]);
                        if (node == null)
                        {
                            node = nodes.Add(paths[i]);

                            var directoryItem = new T()
                            {
                                Path = string.Join(this.mPathSepalator.ToString(), realPaths),
                                ItemType = TreeViewItemType.NormalFolder,
                                DisplayName = paths[i],
                            };

                            // create path
                            node.Tag = directoryItem;
                        }

                        previousNode = node;
                    }
                }
                catch (Exception)
                {
                }
                finally
                {
                    // This runs in finally, so the count goes up for skipped and failed items as
                    // well.
                    rowindex++;
                }
            }
        }

        /// <summary>
        /// Gets the tree view's root nodes.
        /// </summary>
        /// <returns>Return tree view root nodes.</returns>
        private TreeNodeCollection GetTreeViewRootNodes()
        {
            // An empty tree cannot hold a root node yet, so new nodes go at the top level.
            if (this.Nodes.Count == 0)
            {
                return this.Nodes;
            }

            var rootNode = this.GetRootNode();
            if (rootNode == null)
            {
                return this.Nodes;
            }
            else
            {
                return rootNode.Nodes;
            }
        }

        /// <summary>
        /// Find node in the special node.
        /// </summary>
        /// <param name="node">The give node.</param>
        /// <param name="path">The find node's path.</param>
        /// <returns>Return null if not found.</returns>
        public TreeNode FindNode(TreeNode node, string path)
        {
            TreeNode result = null;
            foreach (TreeNode nd in node.Nodes)
            {
                if (nd == null)
                {
                    continue;
                }

                var item = nd.Tag as IDirectoryItemData;
                if (item == null)
                {
                    continue;
                }

                // Matching is depth first, so the first node with an equal path in tree order is
                // returned.
                if (item.Path == path)
                {
                    result = nd;
                }
                else
                {
                    // find more
                    if (nd.Nodes.Count > 0)
                    {
                        result = FindNode(nd, path);
                    }
                }

                // break find
                if (result != null)
                {
                    return result;
                }
            }

            return result;
        }

        /// <summary>
        /// Find the node by its text.
        /// </summary>
        /// <param name="nodes">The tree view node collection.</param>
        /// <param name="value">The value: node's item text.</param>
        /// <returns>Return null if not found.</returns>
        private TreeNode FindNode(TreeNodeCollection nodes, string value)
        {
            for (int i = 0; i < nodes.Count; i++)
            {
                if (nodes[i].Text == value)
                {
                    return nodes[i];
                }
            }

            return null;
        }

        /// <summary>
        /// Gets the node image by node.
        /// </summary>
        /// <param name="node">The give node object.</param>
        /// <returns>Return null for no found node image.</returns>
        private Image GetNodeImage(TreeNode node)
        {
            var item = node.Tag as IDirectoryItemData;
            // Item types that have no preset bitmap draw no icon and take no space in the layout.
            if (this.IsShowNodeImage == false || item == null || this.mNodeBitmaps.ContainsKey(item.ItemType) == false)
            {
                return null;
            }

            return this.mNodeBitmaps[item.ItemType];
        }

        /// <summary>
        /// Gets the tree view node width by <see cref="TreeView.CheckBoxes"/> property if checked or not.
        /// </summary>
        /// <param name="tree">The tree view which checked.</param>
        /// <returns>Return default value: 13 for checked, otherwise zero.</returns>
        private int GetCheckBoxWidth(System.Windows.Forms.TreeView tree)
        {
            if (tree == null)
            {
                return 0;
            }

            if (tree.CheckBoxes)
            {
                // This is the width of the space kept for the check box; the glyph itself is drawn
                // by CheckBoxRenderer at its own size.
                return 13;  // hardcoded
            }
            else
            {
                return 0;
            }
        }

        /// <summary>
        /// Calculate the rectangles.
        /// </summary>
        /// <param name="e">Draw tree node event arguments.</param>
        /// <param name="originRect">The expand/collapse icon display rectangle.</param>
        /// <param name="checkRect">The check box display rectangle.</param>
        /// <param name="iconRect">The file image display rectangle.</param>
        /// <param name="textHilightRect">The highlight text display rectangle.</param>
        /// <param name="textRect">The text display rectangle.</param>
        /// <param name="lineHorizontalStart">The horizontal lines start point.</param>
        /// <param name="lineHorizontalWidth">The horizontal lines width.</param>
        private void CalculateRectangles(DrawTreeNodeEventArgs e,
            out Rectangle originRect,
            out Rectangle checkRect,
            out Rectangle iconRect,
            out Rectangle textHilightRect,
            out Rectangle textRect,
            out Point lineHorizontalStart,
            out int lineHorizontalWidth)
        {
            originRect = this.CalculateOriginRect(e.Node);
            checkRect = this.CalculateCheckBoxRect(e.Node);
            iconRect = this.CalculateIconImageRect(e.Node, GetNodeImage(e.Node), checkRect);
            textHilightRect = this.CalculateTextHighlightRect(e.Node, e.Graphics, checkRect, iconRect);
            textRect = this.CalculateTextRect(e.Node, e.Graphics, textHilightRect);
            lineHorizontalStart = this.CalculateHorizontalLineStartPoint(e.Node);
            lineHorizontalWidth = this.CalculateHorizontalLineWidth(e.Node);
        }

        /// <summary>
        /// Calculate the node origin rectangle for expand or collapse image display.
        /// </summary>
        /// <param name="node">Get the tree view node object.</param>
        private Rectangle CalculateOriginRect(TreeNode node)
        {
            Rectangle originRect = new Rectangle
            {
                X = node.Bounds.Location.X - NODE_EXPAND_DISTANCE,
                Y = node.Bounds.Location.Y + (node.Bounds.Height - mExpandBitmap.Height) / 2,
                Width = mExpandBitmap.Width,
                Height = mExpandBitmap.Height,
            };

            return originRect;
        }

        /// <summary>
        /// Calculate the node check box rectangle for check box display.
        /// </summary>
        /// <param name="node">Get the tree view node object.</param>
        private Rectangle CalculateCheckBoxRect(TreeNode node)
        {
            var checkRect = new Rectangle();
            // With check boxes off this stays an empty rectangle, and its zero width tells the
            // layout methods below to leave no gap for it.
            if (this.CheckBoxes)
            {
                checkRect.X = node.Bounds.Location.X;
                checkRect.Y = node.Bounds.Location.Y;
                checkRect.Width = this.GetCheckBoxWidth(this);
                checkRect.Height = node.Bounds.Height;
            }

            return checkRect;
        }

        /// <summary>
        /// Calculate the node image rectangle for icon image display.
        /// </summary>
        /// <param name="node">Get the tree view node object.</param>
        /// <param name="iconImage">Gets the node image object.</param>
        /// <param name="checkRect">Gets the node check box rectangle information.</param>
        private Rectangle CalculateIconImageRect(TreeNode node, Image iconImage, Rectangle checkRect)
        {
            var iconRect = new Rectangle();
            if (iconImage != null)
            {
                if (checkRect.Width > 0)
                {
                    // with checked space [NODE_PART_SPACE]
                    iconRect.X = node.Bounds.Location.X + checkRect.Width + NODE_PART_SPACE;
                    iconRect.Y = node.Bounds.Location.Y + (node.Bounds.Height - iconImage.Height) / 2;
                    iconRect.Width = iconImage.Width;
                    iconRect.Height = iconImage.Height;
                }
                else
                {
                    iconRect.X = node.Bounds.Location.X;
                    iconRect.Y = node.Bounds.Location.Y + (node.Bounds.Height - iconImage.Height) / 2;
                    iconRect.Width = iconImage.Width;
                    iconRect.Height = iconImage.Height;
                }
            }

            return iconRect;
        }

        /// <summary>
        /// Calculate the node text highlight rectangle for highlight display.
        /// </summary>
        /// <param name="node">Get the tree view node object.</param>
        /// <param name="graphic">Gets the tree view node graphics object.</param>
        /// <param name="checkRect">Gets the node check box rectangle information.</param>
        /// <param name="iconRect">Gets the node icon image rectangle information.</param>
        private Rectangle CalculateTextHighlightRect(TreeNode node, Graphics graphic, Rectangle checkRect, Rectangle iconRect)
        {
            var rect = new Rectangle();
            if (checkRect.Width > 0)
            {
                if (iconRect.Width > 0)
                {
                    // For example, with a 13-pixel check box and a 16-pixel icon the text area
                    // starts at 13 + 2 + 16 + 2 = 33 pixels right of the node bounds.
                    rect.X = node.Bounds.Location.X + checkRect.Width + NODE_PART_SPACE + iconRect.Width + NODE_PART_SPACE;
                    rect.Y = node.Bounds.Location.Y;
                    // The measured text width is rounded to the nearest pixel, then 8 pixels of
                    // margin are added.
                    rect.Width = (int)(graphic.MeasureString(node.Text, this.Font).Width + 0.5) + 8;    // with margin
                    rect.Height = node.Bounds.Height;
                }
                else
                {
                    rect.X = node.Bounds.Location.X + checkRect.Width + NODE_PART_SPACE;
                    rect.Y = node.Bounds.Location.Y;
                    rect.Width = (int)(graphic.MeasureString(node.Text, this.Font).Width + 0.5) + 8;    // with margin
                    rect.Height = node.Bounds.Height;
                }
            }
            else if (iconRect.Width > 0)
            {
                rect.X = node.Bounds.Location.X + iconRect.Width + NODE_PART_SPACE;
                rect.Y = node.Bounds.Location.Y;
                rect.Width = (int)(graphic.MeasureString(node.Text, this.Font).Width + 0.5) + 8;    // with margin
                rect.Height = node.Bounds.Height;
            }
            else
            {
                rect.X = node.Bounds.Location.X;
                rect.Y = node.Bounds.Location.Y;
                rect.Width = (int)(graphic.MeasureString(node.Text, this.Font).Width + 0.5) + 8;    // with margin
                rect.Height = node.Bounds.Height;
            }

            return rect;
        }

        /// <summary>
        /// Calculate the node text rectangle for text highlight text.
        /// </summary>
        /// <param name="node">Get the tree view node object.</param>
        /// <param name="graphic">Gets the tree view node graphics object.</param>
        /// <param name="textHilightRect">Gets the text highlight rectangle information.</param>
        private Rectangle CalculateTextRect(TreeNode node, Graphics graphic, Rectangle textHilightRect)
        {
            var rect = new Rectangle()
            {
                X = textHilightRect.X + 2, // with margin
                Y = node.Bounds.Location.Y + (node.Bounds.Height - this.Font.Height) / 2,   // calculate height
                Width = (int)(graphic.MeasureString(node.Text, this.Font).Width + 0.5) + 4, // with margin
                Height = this.Font.Height,
            };

            return rect;
        }

        /// <summary>
        /// Calculate the horizontal tree node dash line start point.
        /// </summary>
        /// <param name="node">Get the tree view node object.</param>
        private Point CalculateHorizontalLineStartPoint(TreeNode node)
        {
            var point = new Point();
            // Top-level nodes start the line at their own left edge, and no horizontal line is
            // drawn for them.
            if (node.Level == 0)
            {
                point.X = node.Bounds.Location.X;
                point.Y = node.Bounds.Location.Y + (node.Bounds.Height / 2);
            }
            else
            {
                Rectangle rectExpand = this.CalculateOriginRect(node);
                // Child lines start 2 pixels right of the expand icon's area.
                point.X = rectExpand.X + rectExpand.Width + 2;
                point.Y = node.Bounds.Location.Y + (node.Bounds.Height / 2);
            }

            return point;
        }

        /// <summary>
        /// Calculate horizontal tree node dash line width.
        /// </summary>
        /// <param name="node">Get the tree view node object.</param>
        private int CalculateHorizontalLineWidth(TreeNode node)
        {
            int width;
            if (node.Level == 0)
            {
                // root node no lines
                width = 0;
            }
            else
            {
                var rectExpand = this.CalculateOriginRect(node);
                var checkRect = this.CalculateCheckBoxRect(node);
                if (checkRect.Width > 0)
                {
                    // The 4-pixel loss and the floor of 0 keep the line from running into the next
                    // part when the indent is narrow.
                    width = Math.Max(checkRect.X - (rectExpand.X + rectExpand.Width) - 4, 0);
                }
                else
                {
                    Rectangle iconRect = this.CalculateIconImageRect(node, GetNodeImage(node), checkRect);
                    if (iconRect.Width > 0)
                    {
                        width = Math.Max(iconRect.X - (rectExpand.X + rectExpand.Width) - 4, 0);
                    }
                    else
                    {
                        width = Math.Max(node.Bounds.Location.X - (rectExpand.X + rectExpand.Width) - 4, 0);
                    }
                }
            }

            return width;
        }

        /// <summary>
        /// Draw the node lines.
        /// </summary>
        /// <param name="e">The event argument.</param>
        /// <param name="lineStart">The horizontal line start point.</param>
        /// <param name="lineLength">The horizontal line length.</param>
        private void DrawNodeLines(DrawTreeNodeEventArgs e, Point lineStart, int lineLength)
        {
            try
            {
                using (Pen pen = new Pen(Color.Gray))
                {
                    pen.DashStyle = DashStyle.Dot; // hardcoded

                    // horizontal node line
                    if (e.Node.Level != 0)
                    {
                        // no need to draw line for root display node
                        e.Graphics.DrawLine(pen, lineStart.X, lineStart.Y, lineStart.X + lineLength, lineStart.Y);
                    }

                    // vertical node line
                    if (e.Node.PrevNode != null || e.Node.Parent != null)
                    {
                        // upper
                        e.Graphics.DrawLine(pen,
                            lineStart.X,
                            e.Node.Bounds.Y,
                            lineStart.X,
                            e.Node.Bounds.Y + (e.Node.Bounds.Height / 2));
                    }

                    // The lower half runs to the top of the next sibling, even when that sibling
                    // is far below because this node is expanded.
                    if (e.Node.NextNode != null)
                    {
                        // lower
                        e.Graphics.DrawLine(pen,
                            lineStart.X,
                            e.Node.Bounds.Y + (e.Node.Bounds.Height / 2),
                            lineStart.X,
                            e.Node.NextNode.Bounds.Top);
                    }

                    // horizontal connection dot line
                    for (TreeNode parent = e.Node.Parent; parent != null; parent = parent.Parent)
                    {
                        // check has sub node
                        if (parent.NextNode != null)
                        {
                            var parentLine = this.CalculateHorizontalLineStartPoint(parent);
                            e.Graphics.DrawLine(pen, parentLine.X, e.Node.Bounds.Y, parentLine.X, e.Node.Bounds.Y + e.Node.Bounds.Height);
                        }
                    }
                }
            }
            catch (Exception)
            {
                // just skip
            }
        }

        /// <summary>
        /// Draw the node expand or collapse image.
        /// </summary>
        /// <param name="e">The event arguments.</param>
        /// <param name="rectExpand">Gets the node expand rectangle for display.</param>
        private void DrawExpandCollapseImage(DrawTreeNodeEventArgs e, Rectangle rectExpand)
        {
            // Only nodes that have children get an expand or collapse image.
            if (e.Node.Nodes.Count <= 0)
            {
                return;
            }

            if (e.Node.IsExpanded == false)
            {
                // draw collapse image
                e.Graphics.DrawImage(this.mCollapseBitmap, rectExpand.X, rectExpand.Y);
            }
            else
            {
                // draw expand image
                e.Graphics.DrawImage(this.mExpandBitmap, rectExpand.X, rectExpand.Y);
            }
        }

        /// <summary>
        /// Draw the node check box.
        /// </summary>
        /// <param name="e">The event arguments.</param>
        /// <param name="rectCheck">Gets the node check rectangle for display.</param>
        private void DrawNodeCheckBox(DrawTreeNodeEventArgs e, Rectangle rectCheck)
        {
            if (this.CheckBoxes == false)
            {
                return;
            }

            if (e.Node.Checked == true)
            {
                CheckBoxRenderer.DrawCheckBox(e.Graphics, new Point(rectCheck.X, rectCheck.Y), CheckBoxState.CheckedNormal);
            }
            else
            {
                CheckBoxRenderer.DrawCheckBox(e.Graphics, new Point(rectCheck.X, rectCheck.Y), CheckBoxState.UncheckedNormal);
            }
        }

        /// <summary>
        /// Draw the node image icon.
        /// </summary>
        /// <param name="e">The event arguments.</param>
        /// <param name="iconImage">Gets the node image object.</param>
        /// <param name="rectIcon">Gets the node image icon rectangle for display.</param>
        private void DrawNodeIconImage(DrawTreeNodeEventArgs e, Image iconImage, Rectangle rectIcon)
        {
            if (iconImage == null)
            {
                return;
            }

            // draw icon
            e.Graphics.DrawImage(iconImage, rectIcon);
        }

        /// <summary>
        /// Draw the node text.
        /// </summary>
        /// <param name="e">The event arguments.</param>
        /// <param name="rectHighlitText">Gets the highlight text rectangle display.</param>
        /// <param name="rectText">Gets the text rectangle display.</param>
        private void DrawNodeText(DrawTreeNodeEventArgs e, Rectangle rectHighlitText, Rectangle rectText)
        {
            // draw the tree node color
            var foreColor = this.ForeColor;
            // With HideSelection off, the selected node keeps its highlight when the control loses
            // focus.
            if ((this.Focused == true && e.Node.IsSelected) || (this.Focused == false && HideSelection == false && e.Node.IsSelected))
            {
                using (SolidBrush brush = new SolidBrush(Color.FromArgb(205, 213, 235)))// hardcoded
                {
                    e.Graphics.FillRectangle(brush, rectHighlitText);
                }
            }

            if (this.Focused == true && e.Node.IsSelected == true)
            {
                using (SolidBrush brush = new SolidBrush(foreColor))
                {
                    // draw the tree node text
                    e.Graphics.DrawString(e.Node.Text, this.Font, brush, rectText);
                }
            }
            else
            {
                using (SolidBrush brush = new SolidBrush(foreColor))
                {
                    // draw the tree node text
                    e.Graphics.DrawString(e.Node.Text, this.Font, brush, rectText);
                }
            }
        }

        /// <summary>
        /// Looks For a string in the argument and trims it from the start of the primary text.
        /// Will precisely one occourance of the string.
        /// </summary>
        /// <param name="text">The text containing a string to be removed.</param>
        /// <param name="trim">The string to remove from the text.</param>
        /// <returns></returns>
        private string TrimStart(string text, string trim)
        {
            if (string.IsNullOrEmpty(text))
            {
                return text;
            }

            // The prefix match ignores case; text shorter than the prefix is returned as it is.
            if (text.StartsWith(trim, StringComparison.OrdinalIgnoreCase))
            {
                if (text.Length <= trim.Length)
                {
                    return string.Empty;
                }
                else
                {
                    return text.Substring(trim.Length);
                }
            }
            else
            {
                return text;
            }
        }
    }
}
