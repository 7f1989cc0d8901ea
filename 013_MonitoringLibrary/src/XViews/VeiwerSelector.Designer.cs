namespace MonitoringLibrary.XViews
{
    partial class VeiwerSelector
    {
        /// <summary>
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージド リソースを破棄する場合は true を指定し、その他の場合は false を指定します。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }

            base.Dispose(disposing);
        }

        #region Windows フォーム デザイナーで生成されたコード

        /// <summary>
        /// デザイナー サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディターで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(VeiwerSelector));
            this.lvViewer = new System.Windows.Forms.ListView();
            this.clmName = new System.Windows.Forms.ColumnHeader();
            this.clmType = new System.Windows.Forms.ColumnHeader();
            this.clmNameDisp = new System.Windows.Forms.ColumnHeader();
            this.clmTypeDisp = new System.Windows.Forms.ColumnHeader();
            this.clmSelect = new System.Windows.Forms.ColumnHeader();
            this.imglDummy = new System.Windows.Forms.ImageList(this.components);
            this.label1 = new System.Windows.Forms.Label();
            this.btnOpen = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // lvViewer
            // 
            resources.ApplyResources(this.lvViewer, "lvViewer");
            this.lvViewer.Activation = System.Windows.Forms.ItemActivation.OneClick;
            this.lvViewer.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.clmName,
            this.clmType,
            this.clmNameDisp,
            this.clmTypeDisp,
            this.clmSelect});
            this.lvViewer.FullRowSelect = true;
            this.lvViewer.HoverSelection = true;
            this.lvViewer.MultiSelect = false;
            this.lvViewer.Name = "lvViewer";
            this.lvViewer.StateImageList = this.imglDummy;
            this.lvViewer.UseCompatibleStateImageBehavior = false;
            this.lvViewer.View = System.Windows.Forms.View.Details;
            this.lvViewer.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.lvViewer_MouseDoubleClick);
            // 
            // clmName
            // 
            resources.ApplyResources(this.clmName, "clmName");
            // 
            // clmType
            // 
            resources.ApplyResources(this.clmType, "clmType");
            // 
            // clmNameDisp
            // 
            resources.ApplyResources(this.clmNameDisp, "clmNameDisp");
            // 
            // clmTypeDisp
            // 
            resources.ApplyResources(this.clmTypeDisp, "clmTypeDisp");
            // 
            // clmSelect
            // 
            resources.ApplyResources(this.clmSelect, "clmSelect");
            // 
            // imglDummy
            // 
            this.imglDummy.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            resources.ApplyResources(this.imglDummy, "imglDummy");
            this.imglDummy.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // btnOpen
            // 
            resources.ApplyResources(this.btnOpen, "btnOpen");
            this.btnOpen.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnOpen.Name = "btnOpen";
            this.btnOpen.UseVisualStyleBackColor = true;
            this.btnOpen.Click += new System.EventHandler(this.btnOpen_Click);
            // 
            // VeiwerSelector
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.btnOpen);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.lvViewer);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "VeiwerSelector";
            this.Load += new System.EventHandler(this.VeiwerSelector_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.ListView lvViewer;
        private System.Windows.Forms.ColumnHeader clmName;
        private System.Windows.Forms.ColumnHeader clmType;
        private System.Windows.Forms.ColumnHeader clmSelect;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.ImageList imglDummy;
        private System.Windows.Forms.Button btnOpen;
        private System.Windows.Forms.ColumnHeader clmNameDisp;
        private System.Windows.Forms.ColumnHeader clmTypeDisp;
    }
}
