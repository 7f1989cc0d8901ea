/*
 * Keeps a snapshot of the tab pages that exist when it is constructed, each with a visibility flag
 * that starts true. ChangeTabPageVisible sets the flags of pages whose Tag the caller's matcher
 * accepts for an id. RemakeTab then rebuilds the TabControl from those flags in the original
 * order. Pages added to the control after construction are not tracked.
 */
using System;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.Panels
{
    public class TabPageManager
    {
        TabPageInfo[] tabPageInfos;
        TabControl tabControl;

        public TabPageManager(TabControl crl)
        {
            this.tabControl = crl;
            this.tabPageInfos = new TabPageInfo[this.tabControl.TabPages.Count];

            for (int i = 0; i < this.tabControl.TabPages.Count; i++)
            {
                this.tabPageInfos[i] = new TabPageInfo(this.tabControl.TabPages[i], true);
            }
        }

        /// <summary>
        /// Sets the flag on every matching page, not just the first. The control itself changes
        /// only when RemakeTab runs.
        /// </summary>
        public void ChangeTabPageVisible(string id, bool v, Func<object, string, bool> func)
        {
            for (int i = 0; i < this.tabPageInfos.Length; i++)
            {
                if (func(this.tabPageInfos[i].TabPage.Tag, id) == true)
                {
                    this.tabPageInfos[i].Visible = v;
                }
            }
        }

        public void RemakeTab()
        {
            this.tabControl.TabPages.Clear();

            this.tabControl.SuspendLayout();

            for (int i = 0; i < this.tabPageInfos.Length; i++)
            {
                // Empties every tracked page's Controls, including hidden ones, so callers must
                // repopulate the pages after a rebuild.
                this.tabPageInfos[i].TabPage.Controls.Clear();

                if (this.tabPageInfos[i].Visible == true)
                {
                    this.tabControl.TabPages.Add(this.tabPageInfos[i].TabPage);
                }
            }

            this.tabControl.ResumeLayout();
        }

        /// <summary>
        /// Searches only the pages currently shown; it returns false when the matching page is
        /// hidden or absent.
        /// </summary>
        public bool SelectPage(string id, Func<object, string, bool> func)
        {
            for (int i = 0; i < this.tabControl.TabPages.Count; i++)
            {
                if (func(this.tabControl.TabPages[i].Tag, id) == true)
                {
                    this.tabControl.SelectedTab = this.tabControl.TabPages[i];
                    return true;
                }
            }
            return false;
        }

        class TabPageInfo
        {
            public TabPage TabPage { get; set; }
            public bool Visible { get; set; }

            public TabPageInfo(TabPage page, bool v)
            {
                this.TabPage = page;
                this.Visible = v;
            }
        }
    }
}
