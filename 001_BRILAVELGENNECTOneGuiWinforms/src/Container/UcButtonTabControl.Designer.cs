namespace BRILAVEL.GENNECT.One.Gui.Winforms.Container
{
    partial class UcButtonTabControl
    {
        /// <summary>
        /// 必要なデザイナー変数です.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします.
        /// </summary>
        /// <param name="disposing">マネージド リソースを破棄する場合は true.</param>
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
        /// デザイナー サポートに必要なメソッドです.
        /// </summary>
        private void InitializeComponent()
        {
            this.tlpBase = new System.Windows.Forms.TableLayoutPanel();
            this.tlpTabButtons = new System.Windows.Forms.TableLayoutPanel();
            this.tbBtnLeft = new System.Windows.Forms.RadioButton();
            this.tbBtnRight = new System.Windows.Forms.RadioButton();
            this.tbControl = new System.Windows.Forms.TabControl();
            this.tbPgLeft = new System.Windows.Forms.TabPage();
            this.tbPgRight = new System.Windows.Forms.TabPage();
            this.tlpBase.SuspendLayout();
            this.tlpTabButtons.SuspendLayout();
            this.tbControl.SuspendLayout();
            this.SuspendLayout();
            // 
            // tlpBase
            // 
            this.tlpBase.ColumnCount = 1;
            this.tlpBase.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpBase.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tlpBase.Controls.Add(this.tlpTabButtons, 0, 0);
            this.tlpBase.Controls.Add(this.tbControl, 0, 1);
            this.tlpBase.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpBase.Location = new System.Drawing.Point(0, 0);
            this.tlpBase.Margin = new System.Windows.Forms.Padding(0);
            this.tlpBase.Name = "tlpBase";
            this.tlpBase.RowCount = 2;
            this.tlpBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50F));
            this.tlpBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpBase.Size = new System.Drawing.Size(640, 453);
            this.tlpBase.TabIndex = 0;
            // 
            // tlpTabButtons
            // 
            this.tlpTabButtons.ColumnCount = 2;
            this.tlpTabButtons.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpTabButtons.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpTabButtons.Controls.Add(this.tbBtnLeft, 0, 0);
            this.tlpTabButtons.Controls.Add(this.tbBtnRight, 1, 0);
            this.tlpTabButtons.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpTabButtons.Location = new System.Drawing.Point(3, 3);
            this.tlpTabButtons.Name = "tlpTabButtons";
            this.tlpTabButtons.RowCount = 1;
            this.tlpTabButtons.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpTabButtons.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 44F));
            this.tlpTabButtons.Size = new System.Drawing.Size(634, 44);
            this.tlpTabButtons.TabIndex = 0;
            // 
            // tbBtnLeft
            // 
            this.tbBtnLeft.Appearance = System.Windows.Forms.Appearance.Button;
            this.tbBtnLeft.AutoSize = true;
            this.tbBtnLeft.BackColor = System.Drawing.SystemColors.ActiveCaption;
            this.tbBtnLeft.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.tbBtnLeft.Checked = true;
            this.tbBtnLeft.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tbBtnLeft.Location = new System.Drawing.Point(0, 0);
            this.tbBtnLeft.Margin = new System.Windows.Forms.Padding(0);
            this.tbBtnLeft.Name = "tbBtnLeft";
            this.tbBtnLeft.Size = new System.Drawing.Size(317, 44);
            this.tbBtnLeft.TabIndex = 0;
            this.tbBtnLeft.TabStop = true;
            this.tbBtnLeft.Text = "Left";
            this.tbBtnLeft.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.tbBtnLeft.UseVisualStyleBackColor = false;
            // 
            // tbBtnRight
            // 
            this.tbBtnRight.Appearance = System.Windows.Forms.Appearance.Button;
            this.tbBtnRight.AutoSize = true;
            this.tbBtnRight.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.tbBtnRight.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tbBtnRight.Location = new System.Drawing.Point(317, 0);
            this.tbBtnRight.Margin = new System.Windows.Forms.Padding(0);
            this.tbBtnRight.Name = "tbBtnRight";
            this.tbBtnRight.Size = new System.Drawing.Size(317, 44);
            this.tbBtnRight.TabIndex = 1;
            this.tbBtnRight.Text = "Right";
            this.tbBtnRight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.tbBtnRight.UseVisualStyleBackColor = true;
            // 
            // tbControl
            // 
            this.tbControl.Controls.Add(this.tbPgLeft);
            this.tbControl.Controls.Add(this.tbPgRight);
            this.tbControl.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tbControl.ItemSize = new System.Drawing.Size(0, 1);
            this.tbControl.Location = new System.Drawing.Point(3, 53);
            this.tbControl.Name = "tbControl";
            this.tbControl.SelectedIndex = 0;
            this.tbControl.Size = new System.Drawing.Size(634, 397);
            this.tbControl.SizeMode = System.Windows.Forms.TabSizeMode.Fixed;
            this.tbControl.TabIndex = 1;
            // 
            // tbPgLeft
            // 
            this.tbPgLeft.Location = new System.Drawing.Point(4, 5);
            this.tbPgLeft.Name = "tbPgLeft";
            this.tbPgLeft.Padding = new System.Windows.Forms.Padding(3);
            this.tbPgLeft.Size = new System.Drawing.Size(626, 388);
            this.tbPgLeft.TabIndex = 0;
            this.tbPgLeft.UseVisualStyleBackColor = true;
            // 
            // tbPgRight
            // 
            this.tbPgRight.Location = new System.Drawing.Point(4, 5);
            this.tbPgRight.Margin = new System.Windows.Forms.Padding(0);
            this.tbPgRight.Name = "tbPgRight";
            this.tbPgRight.Size = new System.Drawing.Size(626, 388);
            this.tbPgRight.TabIndex = 1;
            this.tbPgRight.UseVisualStyleBackColor = true;
            // 
            // UcButtonTabControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 15F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tlpBase);
            this.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.Name = "UcButtonTabControl";
            this.Size = new System.Drawing.Size(640, 453);
            this.tlpBase.ResumeLayout(false);
            this.tlpTabButtons.ResumeLayout(false);
            this.tlpTabButtons.PerformLayout();
            this.tbControl.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        #endregion

        private System.Windows.Forms.TableLayoutPanel tlpBase;
        private System.Windows.Forms.TableLayoutPanel tlpTabButtons;
        private System.Windows.Forms.RadioButton tbBtnLeft;
        private System.Windows.Forms.RadioButton tbBtnRight;
        private System.Windows.Forms.TabControl tbControl;
        private System.Windows.Forms.TabPage tbPgLeft;
        private System.Windows.Forms.TabPage tbPgRight;
    }
}
