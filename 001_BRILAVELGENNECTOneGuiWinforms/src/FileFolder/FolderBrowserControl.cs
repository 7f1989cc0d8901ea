using System;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.FileFolder
{
    /// <summary>
    /// Folder path box with a browse button that opens a folder dialog.
    /// </summary>
    public class FolderBrowserControl : UserControl
    {
        private System.Windows.Forms.TextBox tbxFolder;
        private System.Windows.Forms.Button btnBrowse;

        public FolderBrowserControl()
        {
            this.tbxFolder = new System.Windows.Forms.TextBox();
            this.btnBrowse = new System.Windows.Forms.Button();
            this.SuspendLayout();
            this.btnBrowse.Dock = DockStyle.Right;
            this.btnBrowse.Width = 32;
            this.btnBrowse.Text = "...";
            this.btnBrowse.Name = "btnBrowse";
            this.btnBrowse.Click += new EventHandler(this.BtnBrowse_Click);
            this.tbxFolder.Dock = DockStyle.Fill;
            this.tbxFolder.Name = "tbxFolder";
            this.Controls.Add(this.tbxFolder);
            this.Controls.Add(this.btnBrowse);
            this.Name = "FolderBrowserControl";
            this.Size = new System.Drawing.Size(300, 23);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        /// <summary>
        /// Gets the folder path.
        /// </summary>
        public string GetText()
        {
            return this.tbxFolder.Text;
        }

        /// <summary>
        /// Sets the folder path.
        /// </summary>
        public void SetText(string text)
        {
            this.tbxFolder.Text = text;
        }

        private void BtnBrowse_Click(object sender, EventArgs e)
        {
            using (FolderBrowserDialog dialog = new FolderBrowserDialog())
            {
                dialog.SelectedPath = this.tbxFolder.Text;
                if (dialog.ShowDialog(this) == DialogResult.OK)
                {
                    this.tbxFolder.Text = dialog.SelectedPath;
                }
            }
        }
    }
}
