/*
 * Modal picker that lists ViewerItem entries with 32x32 icons and returns the chosen entry's
 * TypeName in Selected with DialogResult.OK. A double-click chooses and closes at once. The Open
 * button relies on its designer-set DialogResult to close the form, and its handler cancels that
 * when nothing is selected.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;

namespace MonitoringLibrary.XViews
{
    public partial class VeiwerSelector : Form
    {
        List<ViewerItem> mListViewerItem;
        ImageList mImageList;

        public string Selected
        {
            get;
            set;
        }

        public VeiwerSelector(List<ViewerItem> listViewerImem)
        {
            this.InitializeComponent();

            this.mListViewerItem = listViewerImem;

            this.mImageList = new ImageList();
        }

        /// <summary>
        /// Rebuilds the list on each load; the image added for each item gets the same index passed
        /// to its ListViewItem, so icon and row stay paired.
        /// </summary>
        private void VeiwerSelector_Load(object sender, EventArgs e)
        {
            this.lvViewer.Items.Clear();
            this.mImageList.Images.Clear();
            this.mImageList.ImageSize = new Size(32, 32);
            this.mImageList.ColorDepth = ColorDepth.Depth32Bit;

            int index = 0;
            foreach (ViewerItem item in this.mListViewerItem)
            {
                this.mImageList.Images.Add(item.IconObj.ToBitmap());

                // Subitem texts follow the designer's column order: an icon-only name column, then
                // TypeName, ViewerNameString, TypeNameString and Remarks.
                ListViewItem lvitem = new ListViewItem(new string[] { "", item.TypeName, item.ViewerNameString, item.TypeNameString, item.Remarks }, index);
                lvitem.Tag = item;

                this.lvViewer.Items.Add(lvitem);
                index++;
            }

            this.lvViewer.LargeImageList = this.mImageList;
            this.lvViewer.SmallImageList = this.mImageList;
        }

        /// <summary>
        /// MultiSelect is off, so the count is 0 or 1; a row whose Tag is not a ViewerItem is
        /// ignored.
        /// </summary>
        private void lvViewer_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            if (this.lvViewer.SelectedItems.Count == 1)
            {
                ListViewItem selected = this.lvViewer.SelectedItems[0];
                if (selected != null)
                {
                    ViewerItem item = selected.Tag as ViewerItem;
                    if (item != null)
                    {
                        this.DialogResult = DialogResult.OK;

                        this.Selected = item.TypeName;
                        this.Close();
                    }
                }
            }
        }

        /// <summary>
        /// Clicking the button has already set the form's DialogResult to OK before this runs, so
        /// this handler only fills Selected or cancels the close.
        /// </summary>
        private void btnOpen_Click(object sender, EventArgs e)
        {
            if (this.lvViewer.SelectedItems.Count == 1)
            {
                ListViewItem selected = this.lvViewer.SelectedItems[0];
                if (selected != null)
                {
                    ViewerItem item = selected.Tag as ViewerItem;
                    if (item != null)
                    {
                        this.DialogResult = DialogResult.OK;

                        this.Selected = item.TypeName;
                        return;
                    }
                }
            }
            else if (this.lvViewer.SelectedItems.Count == 0)
            {
                // Resetting to None keeps the form open when no row is selected.
                this.DialogResult = DialogResult.None;
            }
        }
    }
}
