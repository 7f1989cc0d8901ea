namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    partial class FormPowerCalcSelect
    {
        /// <summary>
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components;


        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージド リソースが破棄される場合 true、破棄されない場合は false です。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region コンポーネント デザイナーで生成されたコード

        /// <summary>
        /// デザイナー サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディターで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormPowerCalcSelect));
            this.gbxPowerCalcSelect = new System.Windows.Forms.GroupBox();
            this.rbtnPowerCalcSelect3 = new System.Windows.Forms.RadioButton();
            this.rbtnPowerCalcSelect2 = new System.Windows.Forms.RadioButton();
            this.rbtnPowerCalcSelect1 = new System.Windows.Forms.RadioButton();
            this.btbOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnOption = new System.Windows.Forms.Button();
            this.gbxPowerCalcSelect.SuspendLayout();
            this.SuspendLayout();
            //
            // gbxPowerCalcSelect
            //
            this.gbxPowerCalcSelect.Controls.Add(this.rbtnPowerCalcSelect3);
            this.gbxPowerCalcSelect.Controls.Add(this.rbtnPowerCalcSelect2);
            this.gbxPowerCalcSelect.Controls.Add(this.rbtnPowerCalcSelect1);
            resources.ApplyResources(this.gbxPowerCalcSelect, "gbxPowerCalcSelect");
            this.gbxPowerCalcSelect.Name = "gbxPowerCalcSelect";
            this.gbxPowerCalcSelect.TabStop = false;
            //
            // rbtnPowerCalcSelect3
            //
            resources.ApplyResources(this.rbtnPowerCalcSelect3, "rbtnPowerCalcSelect3");
            this.rbtnPowerCalcSelect3.Name = "rbtnPowerCalcSelect3";
            this.rbtnPowerCalcSelect3.TabStop = true;
            this.rbtnPowerCalcSelect3.UseVisualStyleBackColor = true;
            //
            // rbtnPowerCalcSelect2
            //
            resources.ApplyResources(this.rbtnPowerCalcSelect2, "rbtnPowerCalcSelect2");
            this.rbtnPowerCalcSelect2.Name = "rbtnPowerCalcSelect2";
            this.rbtnPowerCalcSelect2.TabStop = true;
            this.rbtnPowerCalcSelect2.UseVisualStyleBackColor = true;
            //
            // rbtnPowerCalcSelect1
            //
            resources.ApplyResources(this.rbtnPowerCalcSelect1, "rbtnPowerCalcSelect1");
            this.rbtnPowerCalcSelect1.Name = "rbtnPowerCalcSelect1";
            this.rbtnPowerCalcSelect1.TabStop = true;
            this.rbtnPowerCalcSelect1.UseVisualStyleBackColor = true;
            //
            // btbOK
            //
            resources.ApplyResources(this.btbOK, "btbOK");
            this.btbOK.Name = "btbOK";
            this.btbOK.UseVisualStyleBackColor = true;
            this.btbOK.Click += new System.EventHandler(this.BtbOK_Click);
            //
            // btnCancel
            //
            resources.ApplyResources(this.btnCancel, "btnCancel");
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.BtnCancel_Click);
            //
            // btnOption
            //
            resources.ApplyResources(this.btnOption, "btnOption");
            this.btnOption.Name = "btnOption";
            this.btnOption.UseVisualStyleBackColor = true;
            this.btnOption.Click += new System.EventHandler(this.BtnOption_Click);
            //
            // FormPowerCalcSelect
            //
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.btnOption);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btbOK);
            this.Controls.Add(this.gbxPowerCalcSelect);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FormPowerCalcSelect";
            this.gbxPowerCalcSelect.ResumeLayout(false);
            this.gbxPowerCalcSelect.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.GroupBox gbxPowerCalcSelect;
        private System.Windows.Forms.RadioButton rbtnPowerCalcSelect3;
        private System.Windows.Forms.RadioButton rbtnPowerCalcSelect2;
        private System.Windows.Forms.RadioButton rbtnPowerCalcSelect1;
        private System.Windows.Forms.Button btbOK;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Button btnOption;
    }
}
