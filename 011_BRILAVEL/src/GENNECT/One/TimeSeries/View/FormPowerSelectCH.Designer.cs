namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    partial class FormPowerSelectCH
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
            if (disposing && (components != null))
            {
                components.Dispose();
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormPowerSelectCH));
            this.tbcChannels = new System.Windows.Forms.TabControl();
            this.tabPrimary = new System.Windows.Forms.TabPage();
            this.tlpPrimary = new System.Windows.Forms.TableLayoutPanel();
            this.btnPCH78 = new System.Windows.Forms.Button();
            this.btnPCH67 = new System.Windows.Forms.Button();
            this.btnPCH56 = new System.Windows.Forms.Button();
            this.btnPCH45 = new System.Windows.Forms.Button();
            this.btnPCH34 = new System.Windows.Forms.Button();
            this.btnPCH23 = new System.Windows.Forms.Button();
            this.btnPCH12 = new System.Windows.Forms.Button();
            this.btnPCH8 = new System.Windows.Forms.Button();
            this.btnPCH7 = new System.Windows.Forms.Button();
            this.btnPCH6 = new System.Windows.Forms.Button();
            this.btnPCH5 = new System.Windows.Forms.Button();
            this.btnPCH4 = new System.Windows.Forms.Button();
            this.btnPCH3 = new System.Windows.Forms.Button();
            this.btnPCH2 = new System.Windows.Forms.Button();
            this.btnPCH1 = new System.Windows.Forms.Button();
            this.btnPCH123 = new System.Windows.Forms.Button();
            this.btnPCH234 = new System.Windows.Forms.Button();
            this.btnPCH345 = new System.Windows.Forms.Button();
            this.btnPCH456 = new System.Windows.Forms.Button();
            this.btnPCH567 = new System.Windows.Forms.Button();
            this.btnPCH678 = new System.Windows.Forms.Button();
            this.tabSecondary = new System.Windows.Forms.TabPage();
            this.tlpSecondary = new System.Windows.Forms.TableLayoutPanel();
            this.btnSCH78 = new System.Windows.Forms.Button();
            this.btnSCH67 = new System.Windows.Forms.Button();
            this.btnSCH56 = new System.Windows.Forms.Button();
            this.btnSCH45 = new System.Windows.Forms.Button();
            this.btnSCH34 = new System.Windows.Forms.Button();
            this.btnSCH23 = new System.Windows.Forms.Button();
            this.btnSCH12 = new System.Windows.Forms.Button();
            this.btnSCH8 = new System.Windows.Forms.Button();
            this.btnSCH7 = new System.Windows.Forms.Button();
            this.btnSCH6 = new System.Windows.Forms.Button();
            this.btnSCH5 = new System.Windows.Forms.Button();
            this.btnSCH4 = new System.Windows.Forms.Button();
            this.btnSCH3 = new System.Windows.Forms.Button();
            this.btnSCH2 = new System.Windows.Forms.Button();
            this.btnSCH1 = new System.Windows.Forms.Button();
            this.btnSCH123 = new System.Windows.Forms.Button();
            this.btnSCH234 = new System.Windows.Forms.Button();
            this.btnSCH345 = new System.Windows.Forms.Button();
            this.btnSCH456 = new System.Windows.Forms.Button();
            this.btnSCH567 = new System.Windows.Forms.Button();
            this.btnSCH678 = new System.Windows.Forms.Button();
            this.tbcChannels.SuspendLayout();
            this.tabPrimary.SuspendLayout();
            this.tlpPrimary.SuspendLayout();
            this.tabSecondary.SuspendLayout();
            this.tlpSecondary.SuspendLayout();
            this.SuspendLayout();
            // 
            // tbcChannels
            // 
            resources.ApplyResources(this.tbcChannels, "tbcChannels");
            this.tbcChannels.Controls.Add(this.tabPrimary);
            this.tbcChannels.Controls.Add(this.tabSecondary);
            this.tbcChannels.Name = "tbcChannels";
            this.tbcChannels.SelectedIndex = 0;
            // 
            // tabPrimary
            // 
            resources.ApplyResources(this.tabPrimary, "tabPrimary");
            this.tabPrimary.Controls.Add(this.tlpPrimary);
            this.tabPrimary.Name = "tabPrimary";
            this.tabPrimary.UseVisualStyleBackColor = true;
            // 
            // tlpPrimary
            // 
            resources.ApplyResources(this.tlpPrimary, "tlpPrimary");
            this.tlpPrimary.Controls.Add(this.btnPCH78, 6, 1);
            this.tlpPrimary.Controls.Add(this.btnPCH67, 5, 1);
            this.tlpPrimary.Controls.Add(this.btnPCH56, 4, 1);
            this.tlpPrimary.Controls.Add(this.btnPCH45, 3, 1);
            this.tlpPrimary.Controls.Add(this.btnPCH34, 2, 1);
            this.tlpPrimary.Controls.Add(this.btnPCH23, 1, 1);
            this.tlpPrimary.Controls.Add(this.btnPCH12, 0, 1);
            this.tlpPrimary.Controls.Add(this.btnPCH8, 7, 0);
            this.tlpPrimary.Controls.Add(this.btnPCH7, 6, 0);
            this.tlpPrimary.Controls.Add(this.btnPCH6, 5, 0);
            this.tlpPrimary.Controls.Add(this.btnPCH5, 4, 0);
            this.tlpPrimary.Controls.Add(this.btnPCH4, 3, 0);
            this.tlpPrimary.Controls.Add(this.btnPCH3, 2, 0);
            this.tlpPrimary.Controls.Add(this.btnPCH2, 1, 0);
            this.tlpPrimary.Controls.Add(this.btnPCH1, 0, 0);
            this.tlpPrimary.Controls.Add(this.btnPCH123, 0, 2);
            this.tlpPrimary.Controls.Add(this.btnPCH234, 1, 2);
            this.tlpPrimary.Controls.Add(this.btnPCH345, 2, 2);
            this.tlpPrimary.Controls.Add(this.btnPCH456, 3, 2);
            this.tlpPrimary.Controls.Add(this.btnPCH567, 4, 2);
            this.tlpPrimary.Controls.Add(this.btnPCH678, 5, 2);
            this.tlpPrimary.Name = "tlpPrimary";
            // 
            // btnPCH78
            // 
            resources.ApplyResources(this.btnPCH78, "btnPCH78");
            this.btnPCH78.Name = "btnPCH78";
            this.btnPCH78.UseVisualStyleBackColor = true;
            this.btnPCH78.Click += new System.EventHandler(this.BtnPrimary_Click);
            // 
            // btnPCH67
            // 
            resources.ApplyResources(this.btnPCH67, "btnPCH67");
            this.btnPCH67.Name = "btnPCH67";
            this.btnPCH67.UseVisualStyleBackColor = true;
            this.btnPCH67.Click += new System.EventHandler(this.BtnPrimary_Click);
            // 
            // btnPCH56
            // 
            resources.ApplyResources(this.btnPCH56, "btnPCH56");
            this.btnPCH56.Name = "btnPCH56";
            this.btnPCH56.UseVisualStyleBackColor = true;
            this.btnPCH56.Click += new System.EventHandler(this.BtnPrimary_Click);
            // 
            // btnPCH45
            // 
            resources.ApplyResources(this.btnPCH45, "btnPCH45");
            this.btnPCH45.Name = "btnPCH45";
            this.btnPCH45.UseVisualStyleBackColor = true;
            this.btnPCH45.Click += new System.EventHandler(this.BtnPrimary_Click);
            // 
            // btnPCH34
            // 
            resources.ApplyResources(this.btnPCH34, "btnPCH34");
            this.btnPCH34.Name = "btnPCH34";
            this.btnPCH34.UseVisualStyleBackColor = true;
            this.btnPCH34.Click += new System.EventHandler(this.BtnPrimary_Click);
            // 
            // btnPCH23
            // 
            resources.ApplyResources(this.btnPCH23, "btnPCH23");
            this.btnPCH23.Name = "btnPCH23";
            this.btnPCH23.UseVisualStyleBackColor = true;
            this.btnPCH23.Click += new System.EventHandler(this.BtnPrimary_Click);
            // 
            // btnPCH12
            // 
            resources.ApplyResources(this.btnPCH12, "btnPCH12");
            this.btnPCH12.Name = "btnPCH12";
            this.btnPCH12.UseVisualStyleBackColor = true;
            this.btnPCH12.Click += new System.EventHandler(this.BtnPrimary_Click);
            // 
            // btnPCH8
            // 
            resources.ApplyResources(this.btnPCH8, "btnPCH8");
            this.btnPCH8.Name = "btnPCH8";
            this.btnPCH8.UseVisualStyleBackColor = true;
            this.btnPCH8.Click += new System.EventHandler(this.BtnPrimary_Click);
            // 
            // btnPCH7
            // 
            resources.ApplyResources(this.btnPCH7, "btnPCH7");
            this.btnPCH7.Name = "btnPCH7";
            this.btnPCH7.UseVisualStyleBackColor = true;
            this.btnPCH7.Click += new System.EventHandler(this.BtnPrimary_Click);
            // 
            // btnPCH6
            // 
            resources.ApplyResources(this.btnPCH6, "btnPCH6");
            this.btnPCH6.Name = "btnPCH6";
            this.btnPCH6.UseVisualStyleBackColor = true;
            this.btnPCH6.Click += new System.EventHandler(this.BtnPrimary_Click);
            // 
            // btnPCH5
            // 
            resources.ApplyResources(this.btnPCH5, "btnPCH5");
            this.btnPCH5.Name = "btnPCH5";
            this.btnPCH5.UseVisualStyleBackColor = true;
            this.btnPCH5.Click += new System.EventHandler(this.BtnPrimary_Click);
            // 
            // btnPCH4
            // 
            resources.ApplyResources(this.btnPCH4, "btnPCH4");
            this.btnPCH4.Name = "btnPCH4";
            this.btnPCH4.UseVisualStyleBackColor = true;
            this.btnPCH4.Click += new System.EventHandler(this.BtnPrimary_Click);
            // 
            // btnPCH3
            // 
            resources.ApplyResources(this.btnPCH3, "btnPCH3");
            this.btnPCH3.Name = "btnPCH3";
            this.btnPCH3.UseVisualStyleBackColor = true;
            this.btnPCH3.Click += new System.EventHandler(this.BtnPrimary_Click);
            // 
            // btnPCH2
            // 
            resources.ApplyResources(this.btnPCH2, "btnPCH2");
            this.btnPCH2.Name = "btnPCH2";
            this.btnPCH2.UseVisualStyleBackColor = true;
            this.btnPCH2.Click += new System.EventHandler(this.BtnPrimary_Click);
            // 
            // btnPCH1
            // 
            resources.ApplyResources(this.btnPCH1, "btnPCH1");
            this.btnPCH1.Name = "btnPCH1";
            this.btnPCH1.UseVisualStyleBackColor = true;
            this.btnPCH1.Click += new System.EventHandler(this.BtnPrimary_Click);
            // 
            // btnPCH123
            // 
            resources.ApplyResources(this.btnPCH123, "btnPCH123");
            this.btnPCH123.Name = "btnPCH123";
            this.btnPCH123.UseVisualStyleBackColor = true;
            this.btnPCH123.Click += new System.EventHandler(this.BtnPrimary_Click);
            // 
            // btnPCH234
            // 
            resources.ApplyResources(this.btnPCH234, "btnPCH234");
            this.btnPCH234.Name = "btnPCH234";
            this.btnPCH234.UseVisualStyleBackColor = true;
            this.btnPCH234.Click += new System.EventHandler(this.BtnPrimary_Click);
            // 
            // btnPCH345
            // 
            resources.ApplyResources(this.btnPCH345, "btnPCH345");
            this.btnPCH345.Name = "btnPCH345";
            this.btnPCH345.UseVisualStyleBackColor = true;
            this.btnPCH345.Click += new System.EventHandler(this.BtnPrimary_Click);
            // 
            // btnPCH456
            // 
            resources.ApplyResources(this.btnPCH456, "btnPCH456");
            this.btnPCH456.Name = "btnPCH456";
            this.btnPCH456.UseVisualStyleBackColor = true;
            this.btnPCH456.Click += new System.EventHandler(this.BtnPrimary_Click);
            // 
            // btnPCH567
            // 
            resources.ApplyResources(this.btnPCH567, "btnPCH567");
            this.btnPCH567.Name = "btnPCH567";
            this.btnPCH567.UseVisualStyleBackColor = true;
            this.btnPCH567.Click += new System.EventHandler(this.BtnPrimary_Click);
            // 
            // btnPCH678
            // 
            resources.ApplyResources(this.btnPCH678, "btnPCH678");
            this.btnPCH678.Name = "btnPCH678";
            this.btnPCH678.UseVisualStyleBackColor = true;
            this.btnPCH678.Click += new System.EventHandler(this.BtnPrimary_Click);
            // 
            // tabSecondary
            // 
            resources.ApplyResources(this.tabSecondary, "tabSecondary");
            this.tabSecondary.Controls.Add(this.tlpSecondary);
            this.tabSecondary.Name = "tabSecondary";
            this.tabSecondary.UseVisualStyleBackColor = true;
            // 
            // tlpSecondary
            // 
            resources.ApplyResources(this.tlpSecondary, "tlpSecondary");
            this.tlpSecondary.Controls.Add(this.btnSCH78, 6, 1);
            this.tlpSecondary.Controls.Add(this.btnSCH67, 5, 1);
            this.tlpSecondary.Controls.Add(this.btnSCH56, 4, 1);
            this.tlpSecondary.Controls.Add(this.btnSCH45, 3, 1);
            this.tlpSecondary.Controls.Add(this.btnSCH34, 2, 1);
            this.tlpSecondary.Controls.Add(this.btnSCH23, 1, 1);
            this.tlpSecondary.Controls.Add(this.btnSCH12, 0, 1);
            this.tlpSecondary.Controls.Add(this.btnSCH8, 7, 0);
            this.tlpSecondary.Controls.Add(this.btnSCH7, 6, 0);
            this.tlpSecondary.Controls.Add(this.btnSCH6, 5, 0);
            this.tlpSecondary.Controls.Add(this.btnSCH5, 4, 0);
            this.tlpSecondary.Controls.Add(this.btnSCH4, 3, 0);
            this.tlpSecondary.Controls.Add(this.btnSCH3, 2, 0);
            this.tlpSecondary.Controls.Add(this.btnSCH2, 1, 0);
            this.tlpSecondary.Controls.Add(this.btnSCH1, 0, 0);
            this.tlpSecondary.Controls.Add(this.btnSCH123, 0, 2);
            this.tlpSecondary.Controls.Add(this.btnSCH234, 1, 2);
            this.tlpSecondary.Controls.Add(this.btnSCH345, 2, 2);
            this.tlpSecondary.Controls.Add(this.btnSCH456, 3, 2);
            this.tlpSecondary.Controls.Add(this.btnSCH567, 4, 2);
            this.tlpSecondary.Controls.Add(this.btnSCH678, 5, 2);
            this.tlpSecondary.Name = "tlpSecondary";
            // 
            // btnSCH78
            // 
            resources.ApplyResources(this.btnSCH78, "btnSCH78");
            this.btnSCH78.Name = "btnSCH78";
            this.btnSCH78.UseVisualStyleBackColor = true;
            this.btnSCH78.Click += new System.EventHandler(this.BtnSecondary_Click);
            // 
            // btnSCH67
            // 
            resources.ApplyResources(this.btnSCH67, "btnSCH67");
            this.btnSCH67.Name = "btnSCH67";
            this.btnSCH67.UseVisualStyleBackColor = true;
            this.btnSCH67.Click += new System.EventHandler(this.BtnSecondary_Click);
            // 
            // btnSCH56
            // 
            resources.ApplyResources(this.btnSCH56, "btnSCH56");
            this.btnSCH56.Name = "btnSCH56";
            this.btnSCH56.UseVisualStyleBackColor = true;
            this.btnSCH56.Click += new System.EventHandler(this.BtnSecondary_Click);
            // 
            // btnSCH45
            // 
            resources.ApplyResources(this.btnSCH45, "btnSCH45");
            this.btnSCH45.Name = "btnSCH45";
            this.btnSCH45.UseVisualStyleBackColor = true;
            this.btnSCH45.Click += new System.EventHandler(this.BtnSecondary_Click);
            // 
            // btnSCH34
            // 
            resources.ApplyResources(this.btnSCH34, "btnSCH34");
            this.btnSCH34.Name = "btnSCH34";
            this.btnSCH34.UseVisualStyleBackColor = true;
            this.btnSCH34.Click += new System.EventHandler(this.BtnSecondary_Click);
            // 
            // btnSCH23
            // 
            resources.ApplyResources(this.btnSCH23, "btnSCH23");
            this.btnSCH23.Name = "btnSCH23";
            this.btnSCH23.UseVisualStyleBackColor = true;
            this.btnSCH23.Click += new System.EventHandler(this.BtnSecondary_Click);
            // 
            // btnSCH12
            // 
            resources.ApplyResources(this.btnSCH12, "btnSCH12");
            this.btnSCH12.Name = "btnSCH12";
            this.btnSCH12.UseVisualStyleBackColor = true;
            this.btnSCH12.Click += new System.EventHandler(this.BtnSecondary_Click);
            // 
            // btnSCH8
            // 
            resources.ApplyResources(this.btnSCH8, "btnSCH8");
            this.btnSCH8.Name = "btnSCH8";
            this.btnSCH8.UseVisualStyleBackColor = true;
            this.btnSCH8.Click += new System.EventHandler(this.BtnSecondary_Click);
            // 
            // btnSCH7
            // 
            resources.ApplyResources(this.btnSCH7, "btnSCH7");
            this.btnSCH7.Name = "btnSCH7";
            this.btnSCH7.UseVisualStyleBackColor = true;
            this.btnSCH7.Click += new System.EventHandler(this.BtnSecondary_Click);
            // 
            // btnSCH6
            // 
            resources.ApplyResources(this.btnSCH6, "btnSCH6");
            this.btnSCH6.Name = "btnSCH6";
            this.btnSCH6.UseVisualStyleBackColor = true;
            this.btnSCH6.Click += new System.EventHandler(this.BtnSecondary_Click);
            // 
            // btnSCH5
            // 
            resources.ApplyResources(this.btnSCH5, "btnSCH5");
            this.btnSCH5.Name = "btnSCH5";
            this.btnSCH5.UseVisualStyleBackColor = true;
            this.btnSCH5.Click += new System.EventHandler(this.BtnSecondary_Click);
            // 
            // btnSCH4
            // 
            resources.ApplyResources(this.btnSCH4, "btnSCH4");
            this.btnSCH4.Name = "btnSCH4";
            this.btnSCH4.UseVisualStyleBackColor = true;
            this.btnSCH4.Click += new System.EventHandler(this.BtnSecondary_Click);
            // 
            // btnSCH3
            // 
            resources.ApplyResources(this.btnSCH3, "btnSCH3");
            this.btnSCH3.Name = "btnSCH3";
            this.btnSCH3.UseVisualStyleBackColor = true;
            this.btnSCH3.Click += new System.EventHandler(this.BtnSecondary_Click);
            // 
            // btnSCH2
            // 
            resources.ApplyResources(this.btnSCH2, "btnSCH2");
            this.btnSCH2.Name = "btnSCH2";
            this.btnSCH2.UseVisualStyleBackColor = true;
            this.btnSCH2.Click += new System.EventHandler(this.BtnSecondary_Click);
            // 
            // btnSCH1
            // 
            resources.ApplyResources(this.btnSCH1, "btnSCH1");
            this.btnSCH1.Name = "btnSCH1";
            this.btnSCH1.UseVisualStyleBackColor = true;
            this.btnSCH1.Click += new System.EventHandler(this.BtnSecondary_Click);
            // 
            // btnSCH123
            // 
            resources.ApplyResources(this.btnSCH123, "btnSCH123");
            this.btnSCH123.Name = "btnSCH123";
            this.btnSCH123.UseVisualStyleBackColor = true;
            this.btnSCH123.Click += new System.EventHandler(this.BtnSecondary_Click);
            // 
            // btnSCH234
            // 
            resources.ApplyResources(this.btnSCH234, "btnSCH234");
            this.btnSCH234.Name = "btnSCH234";
            this.btnSCH234.UseVisualStyleBackColor = true;
            this.btnSCH234.Click += new System.EventHandler(this.BtnSecondary_Click);
            // 
            // btnSCH345
            // 
            resources.ApplyResources(this.btnSCH345, "btnSCH345");
            this.btnSCH345.Name = "btnSCH345";
            this.btnSCH345.UseVisualStyleBackColor = true;
            this.btnSCH345.Click += new System.EventHandler(this.BtnSecondary_Click);
            // 
            // btnSCH456
            // 
            resources.ApplyResources(this.btnSCH456, "btnSCH456");
            this.btnSCH456.Name = "btnSCH456";
            this.btnSCH456.UseVisualStyleBackColor = true;
            this.btnSCH456.Click += new System.EventHandler(this.BtnSecondary_Click);
            // 
            // btnSCH567
            // 
            resources.ApplyResources(this.btnSCH567, "btnSCH567");
            this.btnSCH567.Name = "btnSCH567";
            this.btnSCH567.UseVisualStyleBackColor = true;
            this.btnSCH567.Click += new System.EventHandler(this.BtnSecondary_Click);
            // 
            // btnSCH678
            // 
            resources.ApplyResources(this.btnSCH678, "btnSCH678");
            this.btnSCH678.Name = "btnSCH678";
            this.btnSCH678.UseVisualStyleBackColor = true;
            this.btnSCH678.Click += new System.EventHandler(this.BtnSecondary_Click);
            // 
            // FormPowerSelectCH
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tbcChannels);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FormPowerSelectCH";
            this.Load += new System.EventHandler(this.FormPowerSelectCH_Load);
            this.tbcChannels.ResumeLayout(false);
            this.tabPrimary.ResumeLayout(false);
            this.tlpPrimary.ResumeLayout(false);
            this.tabSecondary.ResumeLayout(false);
            this.tlpSecondary.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion
        private System.Windows.Forms.TabControl tbcChannels;
        private System.Windows.Forms.TabPage tabPrimary;
        private System.Windows.Forms.TableLayoutPanel tlpPrimary;
        private System.Windows.Forms.Button btnPCH78;
        private System.Windows.Forms.Button btnPCH67;
        private System.Windows.Forms.Button btnPCH56;
        private System.Windows.Forms.Button btnPCH45;
        private System.Windows.Forms.Button btnPCH34;
        private System.Windows.Forms.Button btnPCH23;
        private System.Windows.Forms.Button btnPCH12;
        private System.Windows.Forms.Button btnPCH8;
        private System.Windows.Forms.Button btnPCH7;
        private System.Windows.Forms.Button btnPCH6;
        private System.Windows.Forms.Button btnPCH5;
        private System.Windows.Forms.Button btnPCH4;
        private System.Windows.Forms.Button btnPCH3;
        private System.Windows.Forms.Button btnPCH2;
        private System.Windows.Forms.Button btnPCH1;
        private System.Windows.Forms.Button btnPCH123;
        private System.Windows.Forms.Button btnPCH234;
        private System.Windows.Forms.Button btnPCH345;
        private System.Windows.Forms.Button btnPCH456;
        private System.Windows.Forms.Button btnPCH567;
        private System.Windows.Forms.Button btnPCH678;
        private System.Windows.Forms.TabPage tabSecondary;
        private System.Windows.Forms.TableLayoutPanel tlpSecondary;
        private System.Windows.Forms.Button btnSCH78;
        private System.Windows.Forms.Button btnSCH67;
        private System.Windows.Forms.Button btnSCH56;
        private System.Windows.Forms.Button btnSCH45;
        private System.Windows.Forms.Button btnSCH34;
        private System.Windows.Forms.Button btnSCH23;
        private System.Windows.Forms.Button btnSCH12;
        private System.Windows.Forms.Button btnSCH8;
        private System.Windows.Forms.Button btnSCH7;
        private System.Windows.Forms.Button btnSCH6;
        private System.Windows.Forms.Button btnSCH5;
        private System.Windows.Forms.Button btnSCH4;
        private System.Windows.Forms.Button btnSCH3;
        private System.Windows.Forms.Button btnSCH2;
        private System.Windows.Forms.Button btnSCH1;
        private System.Windows.Forms.Button btnSCH123;
        private System.Windows.Forms.Button btnSCH234;
        private System.Windows.Forms.Button btnSCH345;
        private System.Windows.Forms.Button btnSCH456;
        private System.Windows.Forms.Button btnSCH567;
        private System.Windows.Forms.Button btnSCH678;
    }
}
