namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    partial class FormWaveEventListItems
    {
        /// <summary>
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージドリソースを破棄する場合は true を、破棄しない場合は false を指定します。</param>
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
            this.grpItem = new System.Windows.Forms.GroupBox();
            this.chkValuePtoP = new System.Windows.Forms.CheckBox();
            this.chkValueMaxPos = new System.Windows.Forms.CheckBox();
            this.chkValueMinPos = new System.Windows.Forms.CheckBox();
            this.chkValueMin = new System.Windows.Forms.CheckBox();
            this.chkValueMax = new System.Windows.Forms.CheckBox();
            this.chkValueRangeAB = new System.Windows.Forms.CheckBox();
            this.chkValueB = new System.Windows.Forms.CheckBox();
            this.chkValueA = new System.Windows.Forms.CheckBox();
            this.chkValueN = new System.Windows.Forms.CheckBox();
            this.chkUnit = new System.Windows.Forms.CheckBox();
            this.chkChannel = new System.Windows.Forms.CheckBox();
            this.chkGraphLine = new System.Windows.Forms.CheckBox();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.grpItem.SuspendLayout();
            this.SuspendLayout();
            // 
            // grpItem
            // 
            this.grpItem.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.grpItem.Controls.Add(this.chkValuePtoP);
            this.grpItem.Controls.Add(this.chkValueMaxPos);
            this.grpItem.Controls.Add(this.chkValueMinPos);
            this.grpItem.Controls.Add(this.chkValueMin);
            this.grpItem.Controls.Add(this.chkValueMax);
            this.grpItem.Controls.Add(this.chkValueRangeAB);
            this.grpItem.Controls.Add(this.chkValueB);
            this.grpItem.Controls.Add(this.chkValueA);
            this.grpItem.Controls.Add(this.chkValueN);
            this.grpItem.Controls.Add(this.chkUnit);
            this.grpItem.Controls.Add(this.chkChannel);
            this.grpItem.Controls.Add(this.chkGraphLine);
            this.grpItem.Location = new System.Drawing.Point(12, 12);
            this.grpItem.Name = "grpItem";
            this.grpItem.Size = new System.Drawing.Size(197, 287);
            this.grpItem.TabIndex = 0;
            this.grpItem.TabStop = false;
            this.grpItem.Text = "表示項目";
            // 
            // chkValuePtoP
            // 
            this.chkValuePtoP.AutoSize = true;
            this.chkValuePtoP.Location = new System.Drawing.Point(6, 260);
            this.chkValuePtoP.Name = "chkValuePtoP";
            this.chkValuePtoP.Size = new System.Drawing.Size(118, 16);
            this.chkValuePtoP.TabIndex = 11;
            this.chkValuePtoP.Text = "(最大値)-(最小値)";
            this.chkValuePtoP.UseVisualStyleBackColor = true;
            // 
            // chkValueMaxPos
            // 
            this.chkValueMaxPos.AutoSize = true;
            this.chkValueMaxPos.Location = new System.Drawing.Point(6, 194);
            this.chkValueMaxPos.Name = "chkValueMaxPos";
            this.chkValueMaxPos.Size = new System.Drawing.Size(108, 16);
            this.chkValueMaxPos.TabIndex = 8;
            this.chkValueMaxPos.Text = "最大値発生位置";
            this.chkValueMaxPos.UseVisualStyleBackColor = true;
            // 
            // chkValueMinPos
            // 
            this.chkValueMinPos.AutoSize = true;
            this.chkValueMinPos.Location = new System.Drawing.Point(6, 238);
            this.chkValueMinPos.Name = "chkValueMinPos";
            this.chkValueMinPos.Size = new System.Drawing.Size(108, 16);
            this.chkValueMinPos.TabIndex = 10;
            this.chkValueMinPos.Text = "最小値発生位置";
            this.chkValueMinPos.UseVisualStyleBackColor = true;
            // 
            // chkValueMin
            // 
            this.chkValueMin.AutoSize = true;
            this.chkValueMin.Location = new System.Drawing.Point(6, 216);
            this.chkValueMin.Name = "chkValueMin";
            this.chkValueMin.Size = new System.Drawing.Size(60, 16);
            this.chkValueMin.TabIndex = 9;
            this.chkValueMin.Text = "最小値";
            this.chkValueMin.UseVisualStyleBackColor = true;
            // 
            // chkValueMax
            // 
            this.chkValueMax.AutoSize = true;
            this.chkValueMax.Location = new System.Drawing.Point(6, 172);
            this.chkValueMax.Name = "chkValueMax";
            this.chkValueMax.Size = new System.Drawing.Size(60, 16);
            this.chkValueMax.TabIndex = 7;
            this.chkValueMax.Text = "最大値";
            this.chkValueMax.UseVisualStyleBackColor = true;
            // 
            // chkValueRangeAB
            // 
            this.chkValueRangeAB.AutoSize = true;
            this.chkValueRangeAB.Location = new System.Drawing.Point(6, 150);
            this.chkValueRangeAB.Name = "chkValueRangeAB";
            this.chkValueRangeAB.Size = new System.Drawing.Size(66, 16);
            this.chkValueRangeAB.TabIndex = 6;
            this.chkValueRangeAB.Text = "(B-A)値";
            this.chkValueRangeAB.UseVisualStyleBackColor = true;
            // 
            // chkValueB
            // 
            this.chkValueB.AutoSize = true;
            this.chkValueB.Location = new System.Drawing.Point(6, 128);
            this.chkValueB.Name = "chkValueB";
            this.chkValueB.Size = new System.Drawing.Size(82, 16);
            this.chkValueB.TabIndex = 5;
            this.chkValueB.Text = "カーソルB値";
            this.chkValueB.UseVisualStyleBackColor = true;
            // 
            // chkValueA
            // 
            this.chkValueA.AutoSize = true;
            this.chkValueA.Location = new System.Drawing.Point(6, 106);
            this.chkValueA.Name = "chkValueA";
            this.chkValueA.Size = new System.Drawing.Size(82, 16);
            this.chkValueA.TabIndex = 4;
            this.chkValueA.Text = "カーソルA値";
            this.chkValueA.UseVisualStyleBackColor = true;
            // 
            // chkValueN
            // 
            this.chkValueN.AutoSize = true;
            this.chkValueN.Location = new System.Drawing.Point(6, 84);
            this.chkValueN.Name = "chkValueN";
            this.chkValueN.Size = new System.Drawing.Size(74, 16);
            this.chkValueN.TabIndex = 3;
            this.chkValueN.Text = "カーソル値";
            this.chkValueN.UseVisualStyleBackColor = true;
            // 
            // chkUnit
            // 
            this.chkUnit.AutoSize = true;
            this.chkUnit.Location = new System.Drawing.Point(6, 62);
            this.chkUnit.Name = "chkUnit";
            this.chkUnit.Size = new System.Drawing.Size(48, 16);
            this.chkUnit.TabIndex = 2;
            this.chkUnit.Text = "単位";
            this.chkUnit.UseVisualStyleBackColor = true;
            // 
            // chkChannel
            // 
            this.chkChannel.AutoSize = true;
            this.chkChannel.Location = new System.Drawing.Point(6, 40);
            this.chkChannel.Name = "chkChannel";
            this.chkChannel.Size = new System.Drawing.Size(60, 16);
            this.chkChannel.TabIndex = 1;
            this.chkChannel.Text = "項目名";
            this.chkChannel.UseVisualStyleBackColor = true;
            // 
            // chkGraphLine
            // 
            this.chkGraphLine.AutoSize = true;
            this.chkGraphLine.Location = new System.Drawing.Point(6, 18);
            this.chkGraphLine.Name = "chkGraphLine";
            this.chkGraphLine.Size = new System.Drawing.Size(61, 16);
            this.chkGraphLine.TabIndex = 0;
            this.chkGraphLine.Text = "グラフ線";
            this.chkGraphLine.UseVisualStyleBackColor = true;
            // 
            // btnOK
            // 
            this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnOK.Location = new System.Drawing.Point(57, 310);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 23);
            this.btnOK.TabIndex = 1;
            this.btnOK.Text = "OK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(139, 310);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 2;
            this.btnCancel.Text = "キャンセル";
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // FormWaveEventListItems
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(221, 341);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.grpItem);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FormWaveEventListItems";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "表示項目";
            this.Load += new System.EventHandler(this.FormWaveEventListItems_Load);
            this.grpItem.ResumeLayout(false);
            this.grpItem.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.GroupBox grpItem;
        private System.Windows.Forms.CheckBox chkGraphLine;
        private System.Windows.Forms.CheckBox chkChannel;
        private System.Windows.Forms.CheckBox chkValueN;
        private System.Windows.Forms.CheckBox chkUnit;
        private System.Windows.Forms.CheckBox chkValueB;
        private System.Windows.Forms.CheckBox chkValueA;
        private System.Windows.Forms.CheckBox chkValueMax;
        private System.Windows.Forms.CheckBox chkValueRangeAB;
        private System.Windows.Forms.CheckBox chkValueMaxPos;
        private System.Windows.Forms.CheckBox chkValueMinPos;
        private System.Windows.Forms.CheckBox chkValueMin;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.CheckBox chkValuePtoP;
    }
}
