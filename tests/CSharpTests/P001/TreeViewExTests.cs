/*
 * Tests TreeViewEx with a minimal SourceItemBase subclass. Checking nodes must spread the
 * tri-state down to children and up to the parent, and the node state image and the item's
 * CheckState must agree. Loading several roots must give one node each. Hiding and showing a node
 * must also change its children.
 */
using System.Collections.Generic;
using BRILAVEL.GENNECT.One.Gui.Winforms.TreeView;
using Xunit;

namespace CSharpTests.P001
{
    // GUI tests of 001 run one after another (WinForms under Mono is single-threaded)
    [Collection("P001")]
    public class TreeViewExTests
    {
        /// <summary>
        /// Adds nothing, so the tests exercise only SourceItemBase's own members.
        /// </summary>
        private class Item : SourceItemBase
        {
        }

        [Fact]
        public void CheckingNodesCascadesTheTriStateDownAndUp()
        {
            var ch1 = new Item { Id = "1", DisplayName = "CH1" };
            var ch2 = new Item { Id = "2", DisplayName = "CH2" };
            var root = new Item { Id = "r", DisplayName = "Instrument", IsGroup = true, SubItems = new List<SourceItemBase> { ch1, ch2 } };
            using (var tree = new TreeViewEx())
            {
                // Makes the tree's handle without any form, before items are loaded and nodes are
                // checked.
                tree.CreateControl();
                tree.LoadSourceItems(new List<SourceItemBase> { root });
                TreeNodeEx rootNode = tree.Nodes[0];
                TreeNodeEx node1 = rootNode.Nodes[0];
                TreeNodeEx node2 = rootNode.Nodes[1];

                // one child checked: the parent shows the mixed box
                node1.Checked = true;
                // The test pairs state image 2 with CheckedState.Mixed and image 1 with
                // CheckedState.Checked.
                Assert.Equal(2, rootNode.StateImageIndex);
                Assert.Equal(CheckedState.Mixed, root.CheckState);
                // Only the leaf counts: the mixed parent does not add to the checked count.
                Assert.Equal(1, tree.GetCheckedItemCount());

                // the parent checked: every child follows
                rootNode.Checked = true;
                Assert.True(node2.Checked);
                Assert.Equal(CheckedState.Checked, ch2.CheckState);
                Assert.Equal(1, rootNode.StateImageIndex);
                // Keyed by item Id, and holding only the two channels: the group item "r" is not
                // in it even while checked.
                Assert.Equal(new Dictionary<string, bool> { { "1", true }, { "2", true } }, tree.GetChannelSelectionDictionary());

                // one child unchecked again: the parent is mixed again
                node2.Checked = false;
                Assert.Equal(2, rootNode.StateImageIndex);
                Assert.Equal(CheckedState.Mixed, root.CheckState);
            }
        }

        [Fact]
        public void LoadingTwoSourceItemsShowsBothRoots()
        {
            // Both files hold a channel named CH1 under different Ids. Only the root texts and
            // their order are checked.
            var file1 = new Item { Id = "f1", DisplayName = "File1", IsGroup = true, SubItems = new List<SourceItemBase> { new Item { Id = "1", DisplayName = "CH1" } } };
            var file2 = new Item { Id = "f2", DisplayName = "File2", IsGroup = true, SubItems = new List<SourceItemBase> { new Item { Id = "2", DisplayName = "CH1" } } };
            using (var tree = new TreeViewEx())
            {
                tree.CreateControl();
                tree.LoadSourceItems(new List<SourceItemBase> { file1, file2 });
                Assert.Equal(2, tree.Nodes.Count);
                Assert.Equal("File1", tree.Nodes[0].Text);
                Assert.Equal("File2", tree.Nodes[1].Text);
            }
        }

        [Fact]
        public void ShowingAHiddenNodeWithItsChildrenShowsTheChildrenToo()
        {
            var child = new TreeNodeEx("CH1");
            var root = new TreeNodeEx("Instrument", new[] { child });
            using (var tree = new TreeViewEx())
            {
                tree.Nodes.Add(root);
                // The hide call here and the show call below differ only in their first argument.
                root.ChangeVisibility(false, false, true);
                Assert.True(child.Hidden);

                root.ChangeVisibility(true, false, true);
                Assert.False(child.Hidden);
                // After showing, the single child counts as visible again.
                Assert.Equal(1, root.Nodes.VisibleCount);
            }
        }
    }
}
