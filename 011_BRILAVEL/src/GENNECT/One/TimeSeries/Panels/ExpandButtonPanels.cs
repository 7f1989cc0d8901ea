/*
 * A scrollable container that stacks ExpandButtonPanel sections in an inner panel, one under
 * another at full client width. Cursor updates, filter modes and tree rebuilds are passed to every
 * section, after which ResizePanel restacks the visible sections because their heights may have
 * changed.
 */
using System;
using System.Windows.Forms;

using BRILAVEL.GENNECT.One.TimeSeries.Model;
using System.ComponentModel;

namespace BRILAVEL.GENNECT.One.TimeSeries.Panels
{
    public class ExpandButtonPanels : UserControl
    {
        private IContainer components = null; 

        public event ChannelEventHandler ChannelEvent;

        /// <summary>
        /// Holds the sections; its height is set to the sum of the visible sections so the outer
        /// control's auto-scrolling can size its scrollbar from it.
        /// </summary>
        Panel mPanel = new Panel();

        public ExpandButtonPanels()
        {
            InitializeComponent();
            this.Controls.Add(mPanel);
        }

        public void UpdateCursorValue(double cursor_pos)
        {
            // Every child of mPanel must be an ExpandButtonPanel; the cast throws for any other
            // control.
            foreach (var item in mPanel.Controls)
            {
                ((ExpandButtonPanel)item).UpdateCursorValue(cursor_pos);
            }
        }

        public void ControlAdd(Control ctrl)
        {
            mPanel.Controls.Add(ctrl);
            ResizePanel();
        }

        public void ControlClear()
        {
            mPanel.Controls.Clear();
            ResizePanel();
        }

        /// <summary>
        /// Sets the width first, then stacks visible sections from top 0. With sections of 25 and
        /// 105 pixels and a hidden one between them, the tops are 0 and 25 and mPanel becomes 130
        /// high. With no sections it returns after setting the width, leaving the height as it was.
        /// </summary>
        public void ResizePanel()
        {
            int top = 0;
            mPanel.Width = ClientSize.Width;

            if (mPanel.Controls.Count == 0)
            {
                return;
            }
            foreach (Control ctrl in mPanel.Controls)
            {
                if (ctrl.Visible)
                {
                    ctrl.Left = 0;
                    ctrl.Top = top;
                    ctrl.Width = ClientSize.Width;
                    top += ctrl.Height;
                }
            }
            mPanel.Height = top;
        }

        public void ExpandMode(int mode, string find_item)
        {
            foreach (var item in mPanel.Controls)
            {
                ((Control)item as ExpandButtonPanel).ExpandMode(mode, find_item);
            }
            // Sections change height in ExpandMode, so the container restacks after all of them
            // are done.
            ResizePanel();
        }

        public void MakeChannelTree()
        {
            foreach (var item in mPanel.Controls)
            {
                ((Control)item as ExpandButtonPanel).MakeChannelTree();
            }
            ResizePanel();
        }

        protected virtual void OnChannelEvent(ChannelEventArgs args)
        {
            if ((object)ChannelEvent != null)
            {
                ChannelEvent(this, args);
            }
        }


        protected override void OnPaint(PaintEventArgs pe)
        {
            base.OnPaint(pe);
        }

        #region 他パネルからのイベント

        private void ExpandButtonPanels_ChannelEvent(object sender, ChannelEventArgs e)
        {
            OnChannelEvent(e);
        }

        #endregion


        private void ExpandButtonPanels_Layout(object sender, LayoutEventArgs e)
        {
            this.DoubleBuffered = true;
        }


        /// <summary>
        /// Auto-scrolling is switched off while sections are restacked to the new client width and
        /// switched back on afterwards, so the scroll range is taken from the new mPanel height.
        /// </summary>
        private void ExpandButtonPanels_Resize(object sender, EventArgs e)
        {
            this.AutoScroll = false;
            ResizePanel();
            this.AutoScroll = true;
            this.ResumeLayout();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }


        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // ExpandButtonPanels
            // 
            this.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Name = "ExpandButtonPanels";
            this.Layout += new System.Windows.Forms.LayoutEventHandler(this.ExpandButtonPanels_Layout);
            this.Resize += new System.EventHandler(this.ExpandButtonPanels_Resize);
            this.ResumeLayout(false);
        }
    }
}
