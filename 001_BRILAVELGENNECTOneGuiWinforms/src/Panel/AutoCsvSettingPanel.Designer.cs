namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel
{
    partial class AutoCsvSettingPanel
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel2;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.ComboBox cbxSaveMethod;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.TextBox tbxFileName;
        private System.Windows.Forms.TextBox tbxComment;
        private System.Windows.Forms.NumericUpDown numDicimalDigits;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel3;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel4;
        private System.Windows.Forms.TextBox tbxPreview;

        /// <summary> 
        /// Cleaning up all used resources.
        /// </summary>
        /// <param name="disposing"> Discard Managed Resources if True is set, False if not discarded</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Designer variables required for support
        /// Do not modify the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(AutoCsvSettingPanel));
            tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            tableLayoutPanel2 = new System.Windows.Forms.TableLayoutPanel();
            label1 = new System.Windows.Forms.Label();
            cbxSaveMethod = new System.Windows.Forms.ComboBox();
            label3 = new System.Windows.Forms.Label();
            label2 = new System.Windows.Forms.Label();
            label4 = new System.Windows.Forms.Label();
            tbxFileName = new System.Windows.Forms.TextBox();
            tbxComment = new System.Windows.Forms.TextBox();
            tableLayoutPanel4 = new System.Windows.Forms.TableLayoutPanel();
            tbxPreview = new System.Windows.Forms.TextBox();
            numDicimalDigits = new System.Windows.Forms.NumericUpDown();
            tableLayoutPanel3 = new System.Windows.Forms.TableLayoutPanel();
            btnOK = new System.Windows.Forms.Button();
            btnCancel = new System.Windows.Forms.Button();
            tableLayoutPanel1.SuspendLayout();
            tableLayoutPanel2.SuspendLayout();
            tableLayoutPanel4.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)numDicimalDigits).BeginInit();
            tableLayoutPanel3.SuspendLayout();
            this.SuspendLayout();
            // 
            // tableLayoutPanel1
            // 
            resources.ApplyResources(tableLayoutPanel1, "tableLayoutPanel1");
            tableLayoutPanel1.Controls.Add(tableLayoutPanel2, 0, 0);
            tableLayoutPanel1.Controls.Add(tableLayoutPanel3, 0, 1);
            tableLayoutPanel1.Name = "tableLayoutPanel1";
            // 
            // tableLayoutPanel2
            // 
            resources.ApplyResources(tableLayoutPanel2, "tableLayoutPanel2");
            tableLayoutPanel2.Controls.Add(label1, 0, 1);
            tableLayoutPanel2.Controls.Add(cbxSaveMethod, 1, 1);
            tableLayoutPanel2.Controls.Add(label3, 0, 3);
            tableLayoutPanel2.Controls.Add(label2, 0, 2);
            tableLayoutPanel2.Controls.Add(label4, 0, 4);
            tableLayoutPanel2.Controls.Add(tbxFileName, 1, 2);
            tableLayoutPanel2.Controls.Add(tbxComment, 1, 4);
            tableLayoutPanel2.Controls.Add(tableLayoutPanel4, 1, 3);
            tableLayoutPanel2.Name = "tableLayoutPanel2";
            // 
            // label1
            // 
            resources.ApplyResources(label1, "label1");
            label1.Name = "label1";
            // 
            // cbxSaveMethod
            // 
            resources.ApplyResources(cbxSaveMethod, "cbxSaveMethod");
            cbxSaveMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            cbxSaveMethod.FormattingEnabled = true;
            cbxSaveMethod.Items.AddRange(new object[] { resources.GetString("cbxSaveMethod.Items"), resources.GetString("cbxSaveMethod.Items1") });
            cbxSaveMethod.Name = "cbxSaveMethod";
            // 
            // label3
            // 
            resources.ApplyResources(label3, "label3");
            label3.Name = "label3";
            // 
            // label2
            // 
            resources.ApplyResources(label2, "label2");
            label2.Name = "label2";
            // 
            // label4
            // 
            resources.ApplyResources(label4, "label4");
            label4.Name = "label4";
            // 
            // tbxFileName
            // 
            resources.ApplyResources(tbxFileName, "tbxFileName");
            tbxFileName.Name = "tbxFileName";
            // 
            // tbxComment
            // 
            resources.ApplyResources(tbxComment, "tbxComment");
            tbxComment.Name = "tbxComment";
            // 
            // tableLayoutPanel4
            // 
            resources.ApplyResources(tableLayoutPanel4, "tableLayoutPanel4");
            tableLayoutPanel4.Controls.Add(tbxPreview, 1, 0);
            tableLayoutPanel4.Controls.Add(numDicimalDigits, 0, 0);
            tableLayoutPanel4.Name = "tableLayoutPanel4";
            // 
            // tbxPreview
            // 
            resources.ApplyResources(tbxPreview, "tbxPreview");
            tbxPreview.Name = "tbxPreview";
            tbxPreview.ReadOnly = true;
            // 
            // numDicimalDigits
            // 
            resources.ApplyResources(numDicimalDigits, "numDicimalDigits");
            numDicimalDigits.Maximum = new decimal(new int[] { 20, 0, 0, 0 });
            numDicimalDigits.Name = "numDicimalDigits";
            numDicimalDigits.Value = new decimal(new int[] { 4, 0, 0, 0 });
            // 
            // tableLayoutPanel3
            // 
            resources.ApplyResources(tableLayoutPanel3, "tableLayoutPanel3");
            tableLayoutPanel3.Controls.Add(btnOK, 1, 0);
            tableLayoutPanel3.Controls.Add(btnCancel, 2, 0);
            tableLayoutPanel3.Name = "tableLayoutPanel3";
            // 
            // btnOK
            // 
            resources.ApplyResources(btnOK, "btnOK");
            btnOK.Name = "btnOK";
            btnOK.UseVisualStyleBackColor = true;
            // 
            // btnCancel
            // 
            resources.ApplyResources(btnCancel, "btnCancel");
            btnCancel.Name = "btnCancel";
            btnCancel.UseVisualStyleBackColor = true;
            // 
            // AutoCsvSettingPanel
            // 
            resources.ApplyResources(this, "$this");
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            Controls.Add(tableLayoutPanel1);
            Name = "AutoCsvSettingPanel";
            tableLayoutPanel1.ResumeLayout(false);
            tableLayoutPanel2.ResumeLayout(false);
            tableLayoutPanel2.PerformLayout();
            tableLayoutPanel4.ResumeLayout(false);
            tableLayoutPanel4.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)numDicimalDigits).EndInit();
            tableLayoutPanel3.ResumeLayout(false);
            ResumeLayout(false);
        }

        #endregion
    }
}
