namespace BRILAVEL.GENNECT.One.TimeSeries.Panels
{
    partial class HDateTimeCtrl
    {
        private System.ComponentModel.IContainer components = null;
        private SelTextBox txtMsec;
        private System.Windows.Forms.Label label5;
        private SelTextBox txtSec;
        private System.Windows.Forms.Label label4;
        private SelTextBox txtMin;
        private SelTextBox txtHour;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label1;
        private SelTextBox txtDay;
        private SelTextBox txtMonth;
        private SelTextBox txtYear;
        private HSpinControl spinControl;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.txtMsec = new SelTextBox(this.components);
            this.label5 = new System.Windows.Forms.Label();
            this.txtSec = new SelTextBox(this.components);
            this.label4 = new System.Windows.Forms.Label();
            this.txtMin = new SelTextBox(this.components);
            this.txtHour = new SelTextBox(this.components);
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.txtDay = new SelTextBox(this.components);
            this.txtMonth = new SelTextBox(this.components);
            this.txtYear = new SelTextBox(this.components);
            this.spinControl = new HSpinControl(this.components);
            this.SuspendLayout();
            // 
            // txtMsec
            // 
            this.txtMsec.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txtMsec.HideSelection = false;
            this.txtMsec.Location = new System.Drawing.Point(123, 4);
            this.txtMsec.MaxLength = 3;
            this.txtMsec.Name = "txtMsec";
            this.txtMsec.Size = new System.Drawing.Size(20, 12);
            this.txtMsec.TabIndex = 6;
            this.txtMsec.Text = "000";
            this.txtMsec.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextKeyDownEvent);
            this.txtMsec.Leave += new System.EventHandler(this.Txt_Leave);
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(117, 4);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(7, 12);
            this.label5.TabIndex = 18;
            this.label5.Text = ".";
            // 
            // txtSec
            // 
            this.txtSec.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txtSec.HideSelection = false;
            this.txtSec.Location = new System.Drawing.Point(106, 4);
            this.txtSec.MaxLength = 2;
            this.txtSec.Name = "txtSec";
            this.txtSec.Size = new System.Drawing.Size(13, 12);
            this.txtSec.TabIndex = 5;
            this.txtSec.Text = "00";
            this.txtSec.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextKeyDownEvent);
            this.txtSec.Leave += new System.EventHandler(this.Txt_Leave);
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(102, 4);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(7, 12);
            this.label4.TabIndex = 14;
            this.label4.Text = ":";
            // 
            // txtMin
            // 
            this.txtMin.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txtMin.HideSelection = false;
            this.txtMin.Location = new System.Drawing.Point(90, 4);
            this.txtMin.MaxLength = 2;
            this.txtMin.Name = "txtMin";
            this.txtMin.Size = new System.Drawing.Size(13, 12);
            this.txtMin.TabIndex = 4;
            this.txtMin.Text = "00";
            this.txtMin.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextKeyDownEvent);
            this.txtMin.Leave += new System.EventHandler(this.Txt_Leave);
            // 
            // txtHour
            // 
            this.txtHour.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txtHour.HideSelection = false;
            this.txtHour.Location = new System.Drawing.Point(73, 4);
            this.txtHour.MaxLength = 2;
            this.txtHour.Name = "txtHour";
            this.txtHour.Size = new System.Drawing.Size(13, 12);
            this.txtHour.TabIndex = 3;
            this.txtHour.Text = "00";
            this.txtHour.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextKeyDownEvent);
            this.txtHour.Leave += new System.EventHandler(this.Txt_Leave);
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(46, 4);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(11, 12);
            this.label2.TabIndex = 2;
            this.label2.Text = "-";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(85, 4);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(7, 12);
            this.label3.TabIndex = 9;
            this.label3.Text = ":";
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(26, 4);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(6, 12);
            this.label1.TabIndex = 1;
            this.label1.Text = "-";
            // 
            // txtDay
            // 
            this.txtDay.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txtDay.HideSelection = false;
            this.txtDay.Location = new System.Drawing.Point(56, 4);
            this.txtDay.MaxLength = 2;
            this.txtDay.Name = "txtDay";
            this.txtDay.Size = new System.Drawing.Size(13, 12);
            this.txtDay.TabIndex = 2;
            this.txtDay.Text = "00";
            this.txtDay.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextKeyDownEvent);
            this.txtDay.Leave += new System.EventHandler(this.Txt_Leave);
            // 
            // txtMonth
            // 
            this.txtMonth.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txtMonth.HideSelection = false;
            this.txtMonth.Location = new System.Drawing.Point(34, 4);
            this.txtMonth.MaxLength = 2;
            this.txtMonth.Name = "txtMonth";
            this.txtMonth.Size = new System.Drawing.Size(13, 12);
            this.txtMonth.TabIndex = 1;
            this.txtMonth.Text = "00";
            this.txtMonth.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextKeyDownEvent);
            this.txtMonth.Leave += new System.EventHandler(this.Txt_Leave);
            // 
            // txtYear
            // 
            this.txtYear.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txtYear.HideSelection = false;
            this.txtYear.Location = new System.Drawing.Point(3, 4);
            this.txtYear.MaxLength = 4;
            this.txtYear.Name = "txtYear";
            this.txtYear.Size = new System.Drawing.Size(26, 12);
            this.txtYear.TabIndex = 0;
            this.txtYear.Text = "0000";
            this.txtYear.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextKeyDownEvent);
            this.txtYear.Leave += new System.EventHandler(this.Txt_Leave);
            // 
            // spinControl
            // 
            this.spinControl.Dock = System.Windows.Forms.DockStyle.Right;
            this.spinControl.Location = new System.Drawing.Point(154, 0);
            this.spinControl.Name = "spinControl";
            this.spinControl.Size = new System.Drawing.Size(20, 22);
            this.spinControl.TabIndex = 20;
            this.spinControl.UpDownEvent += new HSpinControl.UpDownEventHandler(this.SpinControl_UpDownEvent);
            // 
            // HDateTimeCtrl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.Window;
            this.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.Controls.Add(this.spinControl);
            this.Controls.Add(this.txtMsec);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.txtSec);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.txtMin);
            this.Controls.Add(this.txtHour);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.txtDay);
            this.Controls.Add(this.txtMonth);
            this.Controls.Add(this.txtYear);
            this.Name = "HDateTimeCtrl";
            this.Size = new System.Drawing.Size(174, 22);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion
    }
}
