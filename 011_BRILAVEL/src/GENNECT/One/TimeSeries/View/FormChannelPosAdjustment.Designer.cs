namespace BRILAVEL.GENNECT.One.TimeSeries.View {
    partial class FormChannelPosAdjustment {
        /// <summary>
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージド リソースを破棄する場合は true を指定し、その他の場合は false を指定します。</param>
        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows フォーム デザイナーで生成されたコード

        /// <summary>
        /// デザイナー サポートに必要なメソッドです。
        /// </summary>
        private void InitializeComponent() {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormChannelPosAdjustment));
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.btnAllAlignment = new System.Windows.Forms.Button();
            this.btnAllReset = new System.Windows.Forms.Button();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.btnSelectAlignment = new System.Windows.Forms.Button();
            this.btnSelectReset = new System.Windows.Forms.Button();
            this.chkMultiSelect = new System.Windows.Forms.CheckBox();
            this.pnlContainer = new System.Windows.Forms.Panel();
            this.pnlInner = new System.Windows.Forms.Panel();
            this.pnlBar = new System.Windows.Forms.Panel();
            this.scrBar = new System.Windows.Forms.HScrollBar();
            this.btnClose = new System.Windows.Forms.Button();
            this.groupBox1.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.pnlContainer.SuspendLayout();
            this.pnlInner.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox1
            // 
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Controls.Add(this.btnAllAlignment);
            this.groupBox1.Controls.Add(this.btnAllReset);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // btnAllAlignment
            // 
            resources.ApplyResources(this.btnAllAlignment, "btnAllAlignment");
            this.btnAllAlignment.Name = "btnAllAlignment";
            this.btnAllAlignment.UseVisualStyleBackColor = true;
            this.btnAllAlignment.Click += new System.EventHandler(this.BtnAllAlignment_Click);
            // 
            // btnAllReset
            // 
            resources.ApplyResources(this.btnAllReset, "btnAllReset");
            this.btnAllReset.Name = "btnAllReset";
            this.btnAllReset.UseVisualStyleBackColor = true;
            this.btnAllReset.Click += new System.EventHandler(this.BtnAllReset_Click);
            // 
            // groupBox2
            // 
            resources.ApplyResources(this.groupBox2, "groupBox2");
            this.groupBox2.Controls.Add(this.btnSelectAlignment);
            this.groupBox2.Controls.Add(this.btnSelectReset);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.TabStop = false;
            // 
            // btnSelectAlignment
            // 
            resources.ApplyResources(this.btnSelectAlignment, "btnSelectAlignment");
            this.btnSelectAlignment.Name = "btnSelectAlignment";
            this.btnSelectAlignment.UseVisualStyleBackColor = true;
            this.btnSelectAlignment.Click += new System.EventHandler(this.BtnSelectAlignment_Click);
            // 
            // btnSelectReset
            // 
            resources.ApplyResources(this.btnSelectReset, "btnSelectReset");
            this.btnSelectReset.Name = "btnSelectReset";
            this.btnSelectReset.UseVisualStyleBackColor = true;
            this.btnSelectReset.Click += new System.EventHandler(this.BtnSelectReset_Click);
            // 
            // chkMultiSelect
            // 
            resources.ApplyResources(this.chkMultiSelect, "chkMultiSelect");
            this.chkMultiSelect.Name = "chkMultiSelect";
            this.chkMultiSelect.UseVisualStyleBackColor = true;
            this.chkMultiSelect.CheckedChanged += new System.EventHandler(this.ChkMultiSelect_CheckedChanged);
            // 
            // pnlContainer
            // 
            resources.ApplyResources(this.pnlContainer, "pnlContainer");
            this.pnlContainer.BackColor = System.Drawing.SystemColors.Window;
            this.pnlContainer.Controls.Add(this.pnlInner);
            this.pnlContainer.Controls.Add(this.scrBar);
            this.pnlContainer.Name = "pnlContainer";
            // 
            // pnlInner
            // 
            resources.ApplyResources(this.pnlInner, "pnlInner");
            this.pnlInner.BackColor = System.Drawing.SystemColors.Window;
            this.pnlInner.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.pnlInner.Controls.Add(this.pnlBar);
            this.pnlInner.Name = "pnlInner";
            // 
            // pnlBar
            // 
            resources.ApplyResources(this.pnlBar, "pnlBar");
            this.pnlBar.BackColor = System.Drawing.SystemColors.Control;
            this.pnlBar.Name = "pnlBar";
            this.pnlBar.Paint += new System.Windows.Forms.PaintEventHandler(this.PnlBar_Paint);
            this.pnlBar.MouseDown += new System.Windows.Forms.MouseEventHandler(this.PnlBar_MouseDown);
            this.pnlBar.MouseMove += new System.Windows.Forms.MouseEventHandler(this.PnlBar_MouseMove);
            this.pnlBar.MouseUp += new System.Windows.Forms.MouseEventHandler(this.PnlBar_MouseUp);
            // 
            // scrBar
            // 
            resources.ApplyResources(this.scrBar, "scrBar");
            this.scrBar.Name = "scrBar";
            this.scrBar.Scroll += new System.Windows.Forms.ScrollEventHandler(this.ScrBar_Scroll);
            // 
            // btnClose
            // 
            resources.ApplyResources(this.btnClose, "btnClose");
            this.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnClose.Name = "btnClose";
            this.btnClose.UseVisualStyleBackColor = true;
            // 
            // FormChannelPosAdjustment
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.btnClose);
            this.Controls.Add(this.pnlContainer);
            this.Controls.Add(this.chkMultiSelect);
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.groupBox1);
            this.Name = "FormChannelPosAdjustment";
            this.Load += new System.EventHandler(this.FormChannelPosAdjustment_Load);
            this.Resize += new System.EventHandler(this.FormChannelPosAdjustment_Resize);
            this.groupBox1.ResumeLayout(false);
            this.groupBox2.ResumeLayout(false);
            this.pnlContainer.ResumeLayout(false);
            this.pnlInner.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Button btnAllAlignment;
        private System.Windows.Forms.Button btnAllReset;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.Button btnSelectAlignment;
        private System.Windows.Forms.Button btnSelectReset;
        private System.Windows.Forms.CheckBox chkMultiSelect;
        private System.Windows.Forms.Panel pnlContainer;
        private System.Windows.Forms.Panel pnlInner;
        private System.Windows.Forms.HScrollBar scrBar;
        private System.Windows.Forms.Panel pnlBar;
        private System.Windows.Forms.Button btnClose;
    }
}
