namespace BRILAVEL.GENNECT.One.TimeSeries.Panels
{
    partial class HTimeControl
    {
        /// <summary> 
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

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
            this.components = new System.ComponentModel.Container();
            this.spinControl = new BRILAVEL.GENNECT.One.TimeSeries.Panels.HSpinControl(this.components);
            this.flowLayoutPanel = new System.Windows.Forms.FlowLayoutPanel();
            this.txbDays = new BRILAVEL.GENNECT.One.TimeSeries.Panels.SelTextBox(this.components);
            this.lblDay = new System.Windows.Forms.Label();
            this.txbHour = new BRILAVEL.GENNECT.One.TimeSeries.Panels.SelTextBox(this.components);
            this.lblHour = new System.Windows.Forms.Label();
            this.txbMin = new BRILAVEL.GENNECT.One.TimeSeries.Panels.SelTextBox(this.components);
            this.lblMin = new System.Windows.Forms.Label();
            this.txbSec = new BRILAVEL.GENNECT.One.TimeSeries.Panels.SelTextBox(this.components);
            this.lblSec = new System.Windows.Forms.Label();
            this.txbMSec = new BRILAVEL.GENNECT.One.TimeSeries.Panels.SelTextBox(this.components);
            this.label1 = new System.Windows.Forms.Label();
            this.txbMicroSec = new BRILAVEL.GENNECT.One.TimeSeries.Panels.SelTextBox(this.components);
            this.lblMicroSec = new System.Windows.Forms.Label();
            this.txbNanoSec = new BRILAVEL.GENNECT.One.TimeSeries.Panels.SelTextBox(this.components);
            this.lblNanoSec = new System.Windows.Forms.Label();
            this.txbMinus = new System.Windows.Forms.TextBox();
            this.flowLayoutPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // spinControl
            // 
            this.spinControl.Dock = System.Windows.Forms.DockStyle.Right;
            this.spinControl.Location = new System.Drawing.Point(231, 0);
            this.spinControl.Name = "spinControl";
            this.spinControl.Size = new System.Drawing.Size(23, 21);
            this.spinControl.TabIndex = 0;
            this.spinControl.UpDownEvent += new BRILAVEL.GENNECT.One.TimeSeries.Panels.HSpinControl.UpDownEventHandler(this.SpinControl_UpDownEvent);
            // 
            // flowLayoutPanel
            // 
            this.flowLayoutPanel.Controls.Add(this.txbMinus);
            this.flowLayoutPanel.Controls.Add(this.txbDays);
            this.flowLayoutPanel.Controls.Add(this.lblDay);
            this.flowLayoutPanel.Controls.Add(this.txbHour);
            this.flowLayoutPanel.Controls.Add(this.lblHour);
            this.flowLayoutPanel.Controls.Add(this.txbMin);
            this.flowLayoutPanel.Controls.Add(this.lblMin);
            this.flowLayoutPanel.Controls.Add(this.txbSec);
            this.flowLayoutPanel.Controls.Add(this.lblSec);
            this.flowLayoutPanel.Controls.Add(this.txbMSec);
            this.flowLayoutPanel.Controls.Add(this.label1);
            this.flowLayoutPanel.Controls.Add(this.txbMicroSec);
            this.flowLayoutPanel.Controls.Add(this.lblMicroSec);
            this.flowLayoutPanel.Controls.Add(this.txbNanoSec);
            this.flowLayoutPanel.Controls.Add(this.lblNanoSec);
            this.flowLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flowLayoutPanel.Location = new System.Drawing.Point(0, 0);
            this.flowLayoutPanel.Name = "flowLayoutPanel";
            this.flowLayoutPanel.Size = new System.Drawing.Size(231, 21);
            this.flowLayoutPanel.TabIndex = 1;
            // 
            // txbDays
            // 
            this.txbDays.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txbDays.HideSelection = false;
            this.txbDays.Location = new System.Drawing.Point(14, 3);
            this.txbDays.Margin = new System.Windows.Forms.Padding(0, 3, 0, 3);
            this.txbDays.MaxLength = 3;
            this.txbDays.Name = "txbDays";
            this.txbDays.Size = new System.Drawing.Size(18, 12);
            this.txbDays.TabIndex = 0;
            this.txbDays.Text = "000";
            this.txbDays.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextKeyDownEvent);
            this.txbDays.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.TextKeyPressEvent);
            this.txbDays.Leave += new System.EventHandler(this.TxbAll_Leave);
            // 
            // lblDay
            // 
            this.lblDay.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)));
            this.lblDay.Location = new System.Drawing.Point(32, 0);
            this.lblDay.Margin = new System.Windows.Forms.Padding(0);
            this.lblDay.Name = "lblDay";
            this.lblDay.Size = new System.Drawing.Size(10, 23);
            this.lblDay.TabIndex = 1;
            this.lblDay.Text = "d";
            this.lblDay.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txbHour
            // 
            this.txbHour.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txbHour.HideSelection = false;
            this.txbHour.Location = new System.Drawing.Point(42, 3);
            this.txbHour.Margin = new System.Windows.Forms.Padding(0, 3, 0, 3);
            this.txbHour.MaxLength = 2;
            this.txbHour.Name = "txbHour";
            this.txbHour.Size = new System.Drawing.Size(12, 12);
            this.txbHour.TabIndex = 0;
            this.txbHour.Text = "00";
            this.txbHour.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextKeyDownEvent);
            this.txbHour.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.TextKeyPressEvent);
            this.txbHour.Leave += new System.EventHandler(this.TxbAll_Leave);
            // 
            // lblHour
            // 
            this.lblHour.Location = new System.Drawing.Point(54, 0);
            this.lblHour.Margin = new System.Windows.Forms.Padding(0);
            this.lblHour.Name = "lblHour";
            this.lblHour.Size = new System.Drawing.Size(8, 23);
            this.lblHour.TabIndex = 1;
            this.lblHour.Text = "h";
            this.lblHour.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txbMin
            // 
            this.txbMin.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txbMin.HideSelection = false;
            this.txbMin.Location = new System.Drawing.Point(62, 3);
            this.txbMin.Margin = new System.Windows.Forms.Padding(0, 3, 0, 3);
            this.txbMin.MaxLength = 2;
            this.txbMin.Name = "txbMin";
            this.txbMin.Size = new System.Drawing.Size(12, 12);
            this.txbMin.TabIndex = 0;
            this.txbMin.Text = "00";
            this.txbMin.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextKeyDownEvent);
            this.txbMin.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.TextKeyPressEvent);
            this.txbMin.Leave += new System.EventHandler(this.TxbAll_Leave);
            // 
            // lblMin
            // 
            this.lblMin.Location = new System.Drawing.Point(74, 0);
            this.lblMin.Margin = new System.Windows.Forms.Padding(0);
            this.lblMin.Name = "lblMin";
            this.lblMin.Size = new System.Drawing.Size(12, 23);
            this.lblMin.TabIndex = 1;
            this.lblMin.Text = "m ";
            this.lblMin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txbSec
            // 
            this.txbSec.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txbSec.HideSelection = false;
            this.txbSec.Location = new System.Drawing.Point(86, 3);
            this.txbSec.Margin = new System.Windows.Forms.Padding(0, 3, 0, 3);
            this.txbSec.MaxLength = 2;
            this.txbSec.Name = "txbSec";
            this.txbSec.Size = new System.Drawing.Size(12, 12);
            this.txbSec.TabIndex = 0;
            this.txbSec.Text = "00";
            this.txbSec.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextKeyDownEvent);
            this.txbSec.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.TextKeyPressEvent);
            this.txbSec.Leave += new System.EventHandler(this.TxbAll_Leave);
            // 
            // lblSec
            // 
            this.lblSec.Location = new System.Drawing.Point(98, 0);
            this.lblSec.Margin = new System.Windows.Forms.Padding(0);
            this.lblSec.Name = "lblSec";
            this.lblSec.Size = new System.Drawing.Size(8, 23);
            this.lblSec.TabIndex = 1;
            this.lblSec.Text = ".";
            this.lblSec.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txbMSec
            // 
            this.txbMSec.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txbMSec.HideSelection = false;
            this.txbMSec.Location = new System.Drawing.Point(106, 3);
            this.txbMSec.Margin = new System.Windows.Forms.Padding(0, 3, 0, 3);
            this.txbMSec.MaxLength = 3;
            this.txbMSec.Name = "txbMSec";
            this.txbMSec.Size = new System.Drawing.Size(18, 12);
            this.txbMSec.TabIndex = 0;
            this.txbMSec.Text = "000";
            this.txbMSec.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextKeyDownEvent);
            this.txbMSec.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.TextKeyPressEvent);
            this.txbMSec.Leave += new System.EventHandler(this.TxbAll_Leave);
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(124, 0);
            this.label1.Margin = new System.Windows.Forms.Padding(0);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(20, 23);
            this.label1.TabIndex = 2;
            this.label1.Text = "s";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txbMicroSec
            // 
            this.txbMicroSec.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txbMicroSec.HideSelection = false;
            this.txbMicroSec.Location = new System.Drawing.Point(144, 3);
            this.txbMicroSec.Margin = new System.Windows.Forms.Padding(0, 3, 0, 3);
            this.txbMicroSec.MaxLength = 3;
            this.txbMicroSec.Name = "txbMicroSec";
            this.txbMicroSec.Size = new System.Drawing.Size(18, 12);
            this.txbMicroSec.TabIndex = 3;
            this.txbMicroSec.Text = "000";
            // 
            // lblMicroSec
            // 
            this.lblMicroSec.Location = new System.Drawing.Point(162, 0);
            this.lblMicroSec.Margin = new System.Windows.Forms.Padding(0);
            this.lblMicroSec.Name = "lblMicroSec";
            this.lblMicroSec.Size = new System.Drawing.Size(20, 23);
            this.lblMicroSec.TabIndex = 4;
            this.lblMicroSec.Text = "us";
            this.lblMicroSec.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txbNanoSec
            // 
            this.txbNanoSec.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txbNanoSec.HideSelection = false;
            this.txbNanoSec.Location = new System.Drawing.Point(182, 3);
            this.txbNanoSec.Margin = new System.Windows.Forms.Padding(0, 3, 0, 3);
            this.txbNanoSec.MaxLength = 3;
            this.txbNanoSec.Name = "txbNanoSec";
            this.txbNanoSec.Size = new System.Drawing.Size(18, 12);
            this.txbNanoSec.TabIndex = 5;
            this.txbNanoSec.Text = "000";
            // 
            // lblNanoSec
            // 
            this.lblNanoSec.Location = new System.Drawing.Point(200, 0);
            this.lblNanoSec.Margin = new System.Windows.Forms.Padding(0);
            this.lblNanoSec.Name = "lblNanoSec";
            this.lblNanoSec.Size = new System.Drawing.Size(20, 23);
            this.lblNanoSec.TabIndex = 6;
            this.lblNanoSec.Text = "ns";
            this.lblNanoSec.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txbMinus
            // 
            this.txbMinus.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txbMinus.HideSelection = false;
            this.txbMinus.Location = new System.Drawing.Point(3, 3);
            this.txbMinus.MaxLength = 1;
            this.txbMinus.Name = "txbMinus";
            this.txbMinus.Size = new System.Drawing.Size(8, 12);
            this.txbMinus.TabIndex = 7;
            this.txbMinus.Text = "+";
            // 
            // HTimeControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSize = true;
            this.BackColor = System.Drawing.SystemColors.Window;
            this.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.Controls.Add(this.flowLayoutPanel);
            this.Controls.Add(this.spinControl);
            this.Name = "HTimeControl";
            this.Size = new System.Drawing.Size(254, 21);
            this.flowLayoutPanel.ResumeLayout(false);
            this.flowLayoutPanel.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion
        private HSpinControl spinControl;
        private System.Windows.Forms.FlowLayoutPanel flowLayoutPanel;
        private SelTextBox txbDays;
        private SelTextBox txbHour;
        private System.Windows.Forms.Label lblHour;
        private SelTextBox txbMin;
        private System.Windows.Forms.Label lblMin;
        private SelTextBox txbSec;
        private System.Windows.Forms.Label lblSec;
        private SelTextBox txbMSec;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label lblDay;
        private SelTextBox txbMicroSec;
        private System.Windows.Forms.Label lblMicroSec;
        private SelTextBox txbNanoSec;
        private System.Windows.Forms.Label lblNanoSec;
        private System.Windows.Forms.TextBox txbMinus;
    }
}
