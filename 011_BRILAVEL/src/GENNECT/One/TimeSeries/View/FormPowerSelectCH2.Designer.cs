namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    partial class FormPowerSelectCH2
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

        /// <summary>
        /// デザイナー サポートに必要なメソッドです。
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormPowerSelectCH2));
            this.tbcChannel = new System.Windows.Forms.TabControl();
            this.tabPrimary = new System.Windows.Forms.TabPage();
            this.btnPOff = new System.Windows.Forms.Button();
            this.pictureBox3 = new System.Windows.Forms.PictureBox();
            this.pictureBox2 = new System.Windows.Forms.PictureBox();
            this.tlpPI = new System.Windows.Forms.TableLayoutPanel();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.tlpPU = new System.Windows.Forms.TableLayoutPanel();
            this.tlpPP = new System.Windows.Forms.TableLayoutPanel();
            this.tabSecondary = new System.Windows.Forms.TabPage();
            this.btnSOff = new System.Windows.Forms.Button();
            this.pictureBox4 = new System.Windows.Forms.PictureBox();
            this.pictureBox5 = new System.Windows.Forms.PictureBox();
            this.tlpSI = new System.Windows.Forms.TableLayoutPanel();
            this.pictureBox6 = new System.Windows.Forms.PictureBox();
            this.tlpSU = new System.Windows.Forms.TableLayoutPanel();
            this.tlpSP = new System.Windows.Forms.TableLayoutPanel();
            this.tbcChannel.SuspendLayout();
            this.tabPrimary.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox3)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.tabSecondary.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox4)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox5)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox6)).BeginInit();
            this.SuspendLayout();
            // 
            // tbcChannel
            // 
            resources.ApplyResources(this.tbcChannel, "tbcChannel");
            this.tbcChannel.Controls.Add(this.tabPrimary);
            this.tbcChannel.Controls.Add(this.tabSecondary);
            this.tbcChannel.Name = "tbcChannel";
            this.tbcChannel.SelectedIndex = 0;
            // 
            // tabPrimary
            // 
            resources.ApplyResources(this.tabPrimary, "tabPrimary");
            this.tabPrimary.Controls.Add(this.btnPOff);
            this.tabPrimary.Controls.Add(this.pictureBox3);
            this.tabPrimary.Controls.Add(this.pictureBox2);
            this.tabPrimary.Controls.Add(this.tlpPI);
            this.tabPrimary.Controls.Add(this.pictureBox1);
            this.tabPrimary.Controls.Add(this.tlpPU);
            this.tabPrimary.Controls.Add(this.tlpPP);
            this.tabPrimary.Name = "tabPrimary";
            this.tabPrimary.UseVisualStyleBackColor = true;
            // 
            // btnPOff
            // 
            resources.ApplyResources(this.btnPOff, "btnPOff");
            this.btnPOff.Name = "btnPOff";
            this.btnPOff.UseVisualStyleBackColor = true;
            // 
            // pictureBox3
            // 
            resources.ApplyResources(this.pictureBox3, "pictureBox3");
            this.pictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBox3.Name = "pictureBox3";
            this.pictureBox3.TabStop = false;
            // 
            // pictureBox2
            // 
            resources.ApplyResources(this.pictureBox2, "pictureBox2");
            this.pictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBox2.Name = "pictureBox2";
            this.pictureBox2.TabStop = false;
            // 
            // tlpPI
            // 
            resources.ApplyResources(this.tlpPI, "tlpPI");
            this.tlpPI.Name = "tlpPI";
            // 
            // pictureBox1
            // 
            resources.ApplyResources(this.pictureBox1, "pictureBox1");
            this.pictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.TabStop = false;
            // 
            // tlpPU
            // 
            resources.ApplyResources(this.tlpPU, "tlpPU");
            this.tlpPU.Name = "tlpPU";
            // 
            // tlpPP
            // 
            resources.ApplyResources(this.tlpPP, "tlpPP");
            this.tlpPP.Name = "tlpPP";
            // 
            // tabSecondary
            // 
            resources.ApplyResources(this.tabSecondary, "tabSecondary");
            this.tabSecondary.Controls.Add(this.btnSOff);
            this.tabSecondary.Controls.Add(this.pictureBox4);
            this.tabSecondary.Controls.Add(this.pictureBox5);
            this.tabSecondary.Controls.Add(this.tlpSI);
            this.tabSecondary.Controls.Add(this.pictureBox6);
            this.tabSecondary.Controls.Add(this.tlpSU);
            this.tabSecondary.Controls.Add(this.tlpSP);
            this.tabSecondary.Name = "tabSecondary";
            this.tabSecondary.UseVisualStyleBackColor = true;
            // 
            // btnSOff
            // 
            resources.ApplyResources(this.btnSOff, "btnSOff");
            this.btnSOff.Name = "btnSOff";
            this.btnSOff.UseVisualStyleBackColor = true;
            // 
            // pictureBox4
            // 
            resources.ApplyResources(this.pictureBox4, "pictureBox4");
            this.pictureBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBox4.Name = "pictureBox4";
            this.pictureBox4.TabStop = false;
            // 
            // pictureBox5
            // 
            resources.ApplyResources(this.pictureBox5, "pictureBox5");
            this.pictureBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBox5.Name = "pictureBox5";
            this.pictureBox5.TabStop = false;
            // 
            // tlpSI
            // 
            resources.ApplyResources(this.tlpSI, "tlpSI");
            this.tlpSI.Name = "tlpSI";
            // 
            // pictureBox6
            // 
            resources.ApplyResources(this.pictureBox6, "pictureBox6");
            this.pictureBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBox6.Name = "pictureBox6";
            this.pictureBox6.TabStop = false;
            // 
            // tlpSU
            // 
            resources.ApplyResources(this.tlpSU, "tlpSU");
            this.tlpSU.Name = "tlpSU";
            // 
            // tlpSP
            // 
            resources.ApplyResources(this.tlpSP, "tlpSP");
            this.tlpSP.Name = "tlpSP";
            // 
            // FormPowerSelectCH2
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tbcChannel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FormPowerSelectCH2";
            this.ShowInTaskbar = false;
            this.Load += new System.EventHandler(this.FormPowerSelectCH2_Load);
            this.tbcChannel.ResumeLayout(false);
            this.tabPrimary.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox3)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.tabSecondary.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox4)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox5)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox6)).EndInit();
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.TabControl tbcChannel;
        private System.Windows.Forms.TabPage tabPrimary;
        private System.Windows.Forms.TableLayoutPanel tlpPP;
        private System.Windows.Forms.TabPage tabSecondary;
        private System.Windows.Forms.Button btnPOff;
        private System.Windows.Forms.PictureBox pictureBox3;
        private System.Windows.Forms.PictureBox pictureBox2;
        private System.Windows.Forms.TableLayoutPanel tlpPI;
        private System.Windows.Forms.PictureBox pictureBox1;
        private System.Windows.Forms.TableLayoutPanel tlpPU;
        private System.Windows.Forms.Button btnSOff;
        private System.Windows.Forms.PictureBox pictureBox4;
        private System.Windows.Forms.PictureBox pictureBox5;
        private System.Windows.Forms.TableLayoutPanel tlpSI;
        private System.Windows.Forms.PictureBox pictureBox6;
        private System.Windows.Forms.TableLayoutPanel tlpSU;
        private System.Windows.Forms.TableLayoutPanel tlpSP;
    }
}
