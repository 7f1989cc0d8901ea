using BRILAVEL.GENNECT.One.Gui.Winforms.Button;
using BRILAVEL.GENNECT.One.Gui.Winforms.Textbox;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel_Cloud
{
    partial class TrialUserSetPasswordPanel
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel2;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.CheckBox chkIsDisplayPassword;
        private PasswordTextBoxEx tbxPassword;
        private System.Windows.Forms.Label lblCheck1;
        private System.Windows.Forms.Label lblCheck2;
        private System.Windows.Forms.Label lblCheck3;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel5;
        private System.Windows.Forms.PictureBox pictureBox2;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label lblDisplaySTEP;
        private System.Windows.Forms.TableLayoutPanel tlpMain;
        private System.Windows.Forms.TableLayoutPanel tlpBottom;
        private System.Windows.Forms.Button btnCancel;
        private CloudExeButton btnExeStep3;
        private ErrorProviderEx errorProviderEx1;
        private ErrorProviderEx errorProviderEx2;
        private ErrorProviderEx errorProviderEx3;
        private ErrorProviderEx errorConfirmPwd;
        private System.Windows.Forms.Label lblErrorMessage;
        private CustomWatermarkTextBox tbxConfirmPassword;


        /// <summary> 
        /// Cleaning up all used resources.
        /// </summary>
        /// <param name="disposing"> Discard Managed Resources if True is set, False if not discarded</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary>
        /// Required method for Designer support.
        /// Do not modify the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(TrialUserSetPasswordPanel));
            tableLayoutPanel2 = new System.Windows.Forms.TableLayoutPanel();
            lblCheck2 = new System.Windows.Forms.Label();
            label1 = new System.Windows.Forms.Label();
            tbxPassword = new PasswordTextBoxEx();
            tableLayoutPanel5 = new System.Windows.Forms.TableLayoutPanel();
            pictureBox2 = new System.Windows.Forms.PictureBox();
            label2 = new System.Windows.Forms.Label();
            lblDisplaySTEP = new System.Windows.Forms.Label();
            lblCheck1 = new System.Windows.Forms.Label();
            lblCheck3 = new System.Windows.Forms.Label();
            lblErrorMessage = new System.Windows.Forms.Label();
            tbxConfirmPassword = new BRILAVEL.GENNECT.One.Gui.Winforms.Textbox.CustomWatermarkTextBox();
            chkIsDisplayPassword = new System.Windows.Forms.CheckBox();
            tlpMain = new System.Windows.Forms.TableLayoutPanel();
            tlpBottom = new System.Windows.Forms.TableLayoutPanel();
            btnCancel = new System.Windows.Forms.Button();
            btnExeStep3 = new BRILAVEL.GENNECT.One.Gui.Winforms.Button.CloudExeButton();
            errorProviderEx1 = new ErrorProviderEx();
            errorProviderEx2 = new ErrorProviderEx();
            errorProviderEx3 = new ErrorProviderEx();
            errorConfirmPwd = new ErrorProviderEx();
            tableLayoutPanel2.SuspendLayout();
            tableLayoutPanel5.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)pictureBox2).BeginInit();
            tlpMain.SuspendLayout();
            tlpBottom.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)errorProviderEx1).BeginInit();
            ((System.ComponentModel.ISupportInitialize)errorProviderEx2).BeginInit();
            ((System.ComponentModel.ISupportInitialize)errorProviderEx3).BeginInit();
            ((System.ComponentModel.ISupportInitialize)errorConfirmPwd).BeginInit();
            this.SuspendLayout();
            // 
            // tableLayoutPanel2
            // 
            resources.ApplyResources(tableLayoutPanel2, "tableLayoutPanel2");
            tableLayoutPanel2.Controls.Add(lblCheck2, 1, 11);
            tableLayoutPanel2.Controls.Add(label1, 1, 2);
            tableLayoutPanel2.Controls.Add(tbxPassword, 1, 5);
            tableLayoutPanel2.Controls.Add(tableLayoutPanel5, 1, 4);
            tableLayoutPanel2.Controls.Add(lblDisplaySTEP, 1, 1);
            tableLayoutPanel2.Controls.Add(lblCheck1, 1, 10);
            tableLayoutPanel2.Controls.Add(lblCheck3, 1, 12);
            tableLayoutPanel2.Controls.Add(lblErrorMessage, 1, 3);
            tableLayoutPanel2.Controls.Add(tbxConfirmPassword, 1, 7);
            tableLayoutPanel2.Controls.Add(chkIsDisplayPassword, 1, 8);
            tableLayoutPanel2.Name = "tableLayoutPanel2";
            // 
            // lblCheck2
            // 
            resources.ApplyResources(lblCheck2, "lblCheck2");
            lblCheck2.AutoEllipsis = true;
            lblCheck2.Name = "lblCheck2";
            // 
            // label1
            // 
            resources.ApplyResources(label1, "label1");
            label1.AutoEllipsis = true;
            label1.Name = "label1";
            // 
            // tbxPassword
            // 
            tbxPassword.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(tbxPassword, "tbxPassword");
            tbxPassword.Name = "tbxPassword";
            // 
            // tableLayoutPanel5
            // 
            resources.ApplyResources(tableLayoutPanel5, "tableLayoutPanel5");
            tableLayoutPanel5.Controls.Add(pictureBox2, 0, 0);
            tableLayoutPanel5.Controls.Add(label2, 1, 0);
            tableLayoutPanel5.Name = "tableLayoutPanel5";
            // 
            // pictureBox2
            // 
            resources.ApplyResources(pictureBox2, "pictureBox2");
            pictureBox2.Image = global::BRILAVEL.GENNECT.One.Gui.Winforms.Properties.Resources.password;
            pictureBox2.Name = "pictureBox2";
            pictureBox2.TabStop = false;
            // 
            // label2
            // 
            resources.ApplyResources(label2, "label2");
            label2.Name = "label2";
            // 
            // lblDisplaySTEP
            // 
            resources.ApplyResources(lblDisplaySTEP, "lblDisplaySTEP");
            lblDisplaySTEP.Name = "lblDisplaySTEP";
            // 
            // lblCheck1
            // 
            resources.ApplyResources(lblCheck1, "lblCheck1");
            lblCheck1.AutoEllipsis = true;
            lblCheck1.Name = "lblCheck1";
            // 
            // lblCheck3
            // 
            resources.ApplyResources(lblCheck3, "lblCheck3");
            lblCheck3.AutoEllipsis = true;
            lblCheck3.Name = "lblCheck3";
            // 
            // lblErrorMessage
            // 
            resources.ApplyResources(lblErrorMessage, "lblErrorMessage");
            lblErrorMessage.AutoEllipsis = true;
            lblErrorMessage.ForeColor = System.Drawing.Color.Red;
            lblErrorMessage.Name = "lblErrorMessage";
            // 
            // tbxConfirmPassword
            // 
            resources.ApplyResources(tbxConfirmPassword, "tbxConfirmPassword");
            tbxConfirmPassword.Name = "tbxConfirmPassword";
            // 
            // chkIsDisplayPassword
            // 
            resources.ApplyResources(chkIsDisplayPassword, "chkIsDisplayPassword");
            chkIsDisplayPassword.Name = "chkIsDisplayPassword";
            chkIsDisplayPassword.TabStop = false;
            chkIsDisplayPassword.UseVisualStyleBackColor = true;
            // 
            // tlpMain
            // 
            resources.ApplyResources(tlpMain, "tlpMain");
            tlpMain.Controls.Add(tlpBottom, 0, 1);
            tlpMain.Controls.Add(tableLayoutPanel2, 0, 0);
            tlpMain.Name = "tlpMain";
            // 
            // tlpBottom
            // 
            resources.ApplyResources(tlpBottom, "tlpBottom");
            tlpBottom.Controls.Add(btnCancel, 0, 0);
            tlpBottom.Controls.Add(btnExeStep3, 0, 0);
            tlpBottom.Name = "tlpBottom";
            // 
            // btnCancel
            // 
            resources.ApplyResources(btnCancel, "btnCancel");
            btnCancel.AutoEllipsis = true;
            btnCancel.Name = "btnCancel";
            btnCancel.UseVisualStyleBackColor = true;
            // 
            // btnExeStep3
            // 
            btnExeStep3.BackColor = System.Drawing.Color.RoyalBlue;
            resources.ApplyResources(btnExeStep3, "btnExeStep3");
            btnExeStep3.ForeColor = System.Drawing.Color.White;
            btnExeStep3.Name = "btnExeStep3";
            btnExeStep3.UseVisualStyleBackColor = false;
            // 
            // errorProviderEx1
            // 
            errorProviderEx1.ContainerControl = this;
            errorProviderEx1.isError = false;
            // 
            // errorProviderEx2
            // 
            errorProviderEx2.ContainerControl = this;
            errorProviderEx2.isError = false;
            // 
            // errorProviderEx3
            // 
            errorProviderEx3.ContainerControl = this;
            errorProviderEx3.isError = false;
            // 
            // errorConfirmPwd
            // 
            errorConfirmPwd.ContainerControl = this;
            errorConfirmPwd.isError = false;
            // 
            // TrialUserSetPasswordPanel
            // 
            resources.ApplyResources(this, "$this");
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            Controls.Add(tlpMain);
            Name = "TrialUserSetPasswordPanel";
            tableLayoutPanel2.ResumeLayout(false);
            tableLayoutPanel2.PerformLayout();
            tableLayoutPanel5.ResumeLayout(false);
            tableLayoutPanel5.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)pictureBox2).EndInit();
            tlpMain.ResumeLayout(false);
            tlpBottom.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)errorProviderEx1).EndInit();
            ((System.ComponentModel.ISupportInitialize)errorProviderEx2).EndInit();
            ((System.ComponentModel.ISupportInitialize)errorProviderEx3).EndInit();
            ((System.ComponentModel.ISupportInitialize)errorConfirmPwd).EndInit();
            ResumeLayout(false);
        }

        #endregion
    }
}
