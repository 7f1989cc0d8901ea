namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel_Cloud
{
  partial class TrialUserEnterEmailPanel
  {
    private System.ComponentModel.IContainer components = null;

    protected override void Dispose( bool disposing )
    {
      if( disposing && ( this.components != null ) )
      {
        this.components.Dispose();
      }
      base.Dispose( disposing );
    }

    private void InitializeComponent()
    {
      this.components = new System.ComponentModel.Container();
      System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager( typeof( TrialUserEnterEmailPanel ) );
      this.tableLayoutPanel2 = new System.Windows.Forms.TableLayoutPanel();
      this.label1 = new System.Windows.Forms.Label();
      this.lblErrorMessage = new System.Windows.Forms.Label();
      this.tableLayoutPanel6 = new System.Windows.Forms.TableLayoutPanel();
      this.pictureBox4 = new System.Windows.Forms.PictureBox();
      this.label4 = new System.Windows.Forms.Label();
      this.lblDisplaySTEP = new System.Windows.Forms.Label();
      this.tableLayoutPanel4 = new System.Windows.Forms.TableLayoutPanel();
      this.linkLabel1 = new System.Windows.Forms.LinkLabel();
      this.chkAgreePolicy = new System.Windows.Forms.CheckBox();
      this.tbxEmail = new BRILAVEL.GENNECT.One.Gui.Winforms.Textbox.CustomWatermarkTextBox();
      this.groupBox1 = new System.Windows.Forms.GroupBox();
      this.pbxInfo1 = new System.Windows.Forms.PictureBox();
      this.rbChina = new System.Windows.Forms.RadioButton();
      this.rbGlobal = new System.Windows.Forms.RadioButton();
      this.tlpMain = new System.Windows.Forms.TableLayoutPanel();
      this.tableLayoutPanel3 = new System.Windows.Forms.TableLayoutPanel();
      this.btnCancel = new System.Windows.Forms.Button();
      this.btnExeStep1 = new BRILAVEL.GENNECT.One.Gui.Winforms.Button.CloudExeButton();
      this.toolTipGlobal = new System.Windows.Forms.ToolTip( this.components );
      this.toolTipChina = new System.Windows.Forms.ToolTip( this.components );
      this.toolTipInfo = new System.Windows.Forms.ToolTip( this.components );
      this.tableLayoutPanel2.SuspendLayout();
      this.tableLayoutPanel6.SuspendLayout();
      ( (System.ComponentModel.ISupportInitialize)( this.pictureBox4 ) ).BeginInit();
      this.tableLayoutPanel4.SuspendLayout();
      this.groupBox1.SuspendLayout();
      ( (System.ComponentModel.ISupportInitialize)( this.pbxInfo1 ) ).BeginInit();
      this.tlpMain.SuspendLayout();
      this.tableLayoutPanel3.SuspendLayout();
      this.SuspendLayout();
      // 
      // tableLayoutPanel2
      // 
      resources.ApplyResources( this.tableLayoutPanel2, "tableLayoutPanel2" );
      this.tableLayoutPanel2.Controls.Add( this.label1, 1, 2 );
      this.tableLayoutPanel2.Controls.Add( this.lblErrorMessage, 1, 3 );
      this.tableLayoutPanel2.Controls.Add( this.tableLayoutPanel6, 1, 4 );
      this.tableLayoutPanel2.Controls.Add( this.lblDisplaySTEP, 1, 1 );
      this.tableLayoutPanel2.Controls.Add( this.tableLayoutPanel4, 1, 9 );
      this.tableLayoutPanel2.Controls.Add( this.tbxEmail, 1, 5 );
      this.tableLayoutPanel2.Controls.Add( this.groupBox1, 1, 7 );
      this.tableLayoutPanel2.Name = "tableLayoutPanel2";
      this.toolTipChina.SetToolTip( this.tableLayoutPanel2, resources.GetString( "tableLayoutPanel2.ToolTip" ) );
      this.toolTipGlobal.SetToolTip( this.tableLayoutPanel2, resources.GetString( "tableLayoutPanel2.ToolTip1" ) );
      this.toolTipInfo.SetToolTip( this.tableLayoutPanel2, resources.GetString( "tableLayoutPanel2.ToolTip2" ) );
      // 
      // label1
      // 
      resources.ApplyResources( this.label1, "label1" );
      this.label1.AutoEllipsis = true;
      this.label1.Name = "label1";
      this.toolTipChina.SetToolTip( this.label1, resources.GetString( "label1.ToolTip" ) );
      this.toolTipGlobal.SetToolTip( this.label1, resources.GetString( "label1.ToolTip1" ) );
      this.toolTipInfo.SetToolTip( this.label1, resources.GetString( "label1.ToolTip2" ) );
      // 
      // lblErrorMessage
      // 
      resources.ApplyResources( this.lblErrorMessage, "lblErrorMessage" );
      this.lblErrorMessage.AutoEllipsis = true;
      this.lblErrorMessage.ForeColor = System.Drawing.Color.Red;
      this.lblErrorMessage.Name = "lblErrorMessage";
      this.toolTipChina.SetToolTip( this.lblErrorMessage, resources.GetString( "lblErrorMessage.ToolTip" ) );
      this.toolTipGlobal.SetToolTip( this.lblErrorMessage, resources.GetString( "lblErrorMessage.ToolTip1" ) );
      this.toolTipInfo.SetToolTip( this.lblErrorMessage, resources.GetString( "lblErrorMessage.ToolTip2" ) );
      // 
      // tableLayoutPanel6
      // 
      resources.ApplyResources( this.tableLayoutPanel6, "tableLayoutPanel6" );
      this.tableLayoutPanel6.Controls.Add( this.pictureBox4, 0, 0 );
      this.tableLayoutPanel6.Controls.Add( this.label4, 1, 0 );
      this.tableLayoutPanel6.Name = "tableLayoutPanel6";
      this.toolTipChina.SetToolTip( this.tableLayoutPanel6, resources.GetString( "tableLayoutPanel6.ToolTip" ) );
      this.toolTipGlobal.SetToolTip( this.tableLayoutPanel6, resources.GetString( "tableLayoutPanel6.ToolTip1" ) );
      this.toolTipInfo.SetToolTip( this.tableLayoutPanel6, resources.GetString( "tableLayoutPanel6.ToolTip2" ) );
      // 
      // pictureBox4
      // 
      resources.ApplyResources( this.pictureBox4, "pictureBox4" );
      this.pictureBox4.Image = global::BRILAVEL.GENNECT.One.Gui.Winforms.Properties.Resources.mail;
      this.pictureBox4.Name = "pictureBox4";
      this.pictureBox4.TabStop = false;
      this.toolTipChina.SetToolTip( this.pictureBox4, resources.GetString( "pictureBox4.ToolTip" ) );
      this.toolTipInfo.SetToolTip( this.pictureBox4, resources.GetString( "pictureBox4.ToolTip1" ) );
      this.toolTipGlobal.SetToolTip( this.pictureBox4, resources.GetString( "pictureBox4.ToolTip2" ) );
      // 
      // label4
      // 
      resources.ApplyResources( this.label4, "label4" );
      this.label4.Name = "label4";
      this.toolTipChina.SetToolTip( this.label4, resources.GetString( "label4.ToolTip" ) );
      this.toolTipGlobal.SetToolTip( this.label4, resources.GetString( "label4.ToolTip1" ) );
      this.toolTipInfo.SetToolTip( this.label4, resources.GetString( "label4.ToolTip2" ) );
      // 
      // lblDisplaySTEP
      // 
      resources.ApplyResources( this.lblDisplaySTEP, "lblDisplaySTEP" );
      this.lblDisplaySTEP.Name = "lblDisplaySTEP";
      this.toolTipChina.SetToolTip( this.lblDisplaySTEP, resources.GetString( "lblDisplaySTEP.ToolTip" ) );
      this.toolTipGlobal.SetToolTip( this.lblDisplaySTEP, resources.GetString( "lblDisplaySTEP.ToolTip1" ) );
      this.toolTipInfo.SetToolTip( this.lblDisplaySTEP, resources.GetString( "lblDisplaySTEP.ToolTip2" ) );
      // 
      // tableLayoutPanel4
      // 
      resources.ApplyResources( this.tableLayoutPanel4, "tableLayoutPanel4" );
      this.tableLayoutPanel4.Controls.Add( this.linkLabel1, 1, 0 );
      this.tableLayoutPanel4.Controls.Add( this.chkAgreePolicy, 0, 0 );
      this.tableLayoutPanel4.Name = "tableLayoutPanel4";
      this.toolTipChina.SetToolTip( this.tableLayoutPanel4, resources.GetString( "tableLayoutPanel4.ToolTip" ) );
      this.toolTipGlobal.SetToolTip( this.tableLayoutPanel4, resources.GetString( "tableLayoutPanel4.ToolTip1" ) );
      this.toolTipInfo.SetToolTip( this.tableLayoutPanel4, resources.GetString( "tableLayoutPanel4.ToolTip2" ) );
      // 
      // linkLabel1
      // 
      resources.ApplyResources( this.linkLabel1, "linkLabel1" );
      this.linkLabel1.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline;
      this.linkLabel1.LinkColor = System.Drawing.Color.DodgerBlue;
      this.linkLabel1.Name = "linkLabel1";
      this.linkLabel1.TabStop = true;
      this.toolTipGlobal.SetToolTip( this.linkLabel1, resources.GetString( "linkLabel1.ToolTip" ) );
      this.toolTipChina.SetToolTip( this.linkLabel1, resources.GetString( "linkLabel1.ToolTip1" ) );
      this.toolTipInfo.SetToolTip( this.linkLabel1, resources.GetString( "linkLabel1.ToolTip2" ) );
      // 
      // chkAgreePolicy
      // 
      resources.ApplyResources( this.chkAgreePolicy, "chkAgreePolicy" );
      this.chkAgreePolicy.Name = "chkAgreePolicy";
      this.toolTipChina.SetToolTip( this.chkAgreePolicy, resources.GetString( "chkAgreePolicy.ToolTip" ) );
      this.toolTipInfo.SetToolTip( this.chkAgreePolicy, resources.GetString( "chkAgreePolicy.ToolTip1" ) );
      this.toolTipGlobal.SetToolTip( this.chkAgreePolicy, resources.GetString( "chkAgreePolicy.ToolTip2" ) );
      this.chkAgreePolicy.UseVisualStyleBackColor = true;
      // 
      // tbxEmail
      // 
      resources.ApplyResources( this.tbxEmail, "tbxEmail" );
      this.tbxEmail.Name = "tbxEmail";
      this.toolTipChina.SetToolTip( this.tbxEmail, resources.GetString( "tbxEmail.ToolTip" ) );
      this.toolTipInfo.SetToolTip( this.tbxEmail, resources.GetString( "tbxEmail.ToolTip1" ) );
      this.toolTipGlobal.SetToolTip( this.tbxEmail, resources.GetString( "tbxEmail.ToolTip2" ) );
      // 
      // groupBox1
      // 
      resources.ApplyResources( this.groupBox1, "groupBox1" );
      this.groupBox1.Controls.Add( this.pbxInfo1 );
      this.groupBox1.Controls.Add( this.rbChina );
      this.groupBox1.Controls.Add( this.rbGlobal );
      this.groupBox1.Name = "groupBox1";
      this.groupBox1.TabStop = false;
      this.toolTipInfo.SetToolTip( this.groupBox1, resources.GetString( "groupBox1.ToolTip" ) );
      this.toolTipChina.SetToolTip( this.groupBox1, resources.GetString( "groupBox1.ToolTip1" ) );
      this.toolTipGlobal.SetToolTip( this.groupBox1, resources.GetString( "groupBox1.ToolTip2" ) );
      // 
      // pbxInfo1
      // 
      resources.ApplyResources( this.pbxInfo1, "pbxInfo1" );
      this.pbxInfo1.Image = global::BRILAVEL.GENNECT.One.Gui.Winforms.Properties.Resources._32_32_genect_x_real_version;
      this.pbxInfo1.Name = "pbxInfo1";
      this.pbxInfo1.TabStop = false;
      this.toolTipChina.SetToolTip( this.pbxInfo1, resources.GetString( "pbxInfo1.ToolTip" ) );
      this.toolTipInfo.SetToolTip( this.pbxInfo1, resources.GetString( "pbxInfo1.ToolTip1" ) );
      this.toolTipGlobal.SetToolTip( this.pbxInfo1, resources.GetString( "pbxInfo1.ToolTip2" ) );
      // 
      // rbChina
      // 
      resources.ApplyResources( this.rbChina, "rbChina" );
      this.rbChina.Name = "rbChina";
      this.rbChina.TabStop = true;
      this.toolTipChina.SetToolTip( this.rbChina, resources.GetString( "rbChina.ToolTip" ) );
      this.toolTipInfo.SetToolTip( this.rbChina, resources.GetString( "rbChina.ToolTip1" ) );
      this.toolTipGlobal.SetToolTip( this.rbChina, resources.GetString( "rbChina.ToolTip2" ) );
      this.rbChina.UseVisualStyleBackColor = true;
      // 
      // rbGlobal
      // 
      resources.ApplyResources( this.rbGlobal, "rbGlobal" );
      this.rbGlobal.Name = "rbGlobal";
      this.rbGlobal.TabStop = true;
      this.toolTipChina.SetToolTip( this.rbGlobal, resources.GetString( "rbGlobal.ToolTip" ) );
      this.toolTipInfo.SetToolTip( this.rbGlobal, resources.GetString( "rbGlobal.ToolTip1" ) );
      this.toolTipGlobal.SetToolTip( this.rbGlobal, resources.GetString( "rbGlobal.ToolTip2" ) );
      this.rbGlobal.UseVisualStyleBackColor = true;
      // 
      // tlpMain
      // 
      resources.ApplyResources( this.tlpMain, "tlpMain" );
      this.tlpMain.Controls.Add( this.tableLayoutPanel3, 0, 1 );
      this.tlpMain.Controls.Add( this.tableLayoutPanel2, 0, 0 );
      this.tlpMain.Name = "tlpMain";
      this.toolTipInfo.SetToolTip( this.tlpMain, resources.GetString( "tlpMain.ToolTip" ) );
      this.toolTipChina.SetToolTip( this.tlpMain, resources.GetString( "tlpMain.ToolTip1" ) );
      this.toolTipGlobal.SetToolTip( this.tlpMain, resources.GetString( "tlpMain.ToolTip2" ) );
      // 
      // tableLayoutPanel3
      // 
      resources.ApplyResources( this.tableLayoutPanel3, "tableLayoutPanel3" );
      this.tableLayoutPanel3.Controls.Add( this.btnCancel, 0, 0 );
      this.tableLayoutPanel3.Controls.Add( this.btnExeStep1, 0, 0 );
      this.tableLayoutPanel3.Name = "tableLayoutPanel3";
      this.toolTipChina.SetToolTip( this.tableLayoutPanel3, resources.GetString( "tableLayoutPanel3.ToolTip" ) );
      this.toolTipGlobal.SetToolTip( this.tableLayoutPanel3, resources.GetString( "tableLayoutPanel3.ToolTip1" ) );
      this.toolTipInfo.SetToolTip( this.tableLayoutPanel3, resources.GetString( "tableLayoutPanel3.ToolTip2" ) );
      // 
      // btnCancel
      // 
      resources.ApplyResources( this.btnCancel, "btnCancel" );
      this.btnCancel.AutoEllipsis = true;
      this.btnCancel.Name = "btnCancel";
      this.toolTipChina.SetToolTip( this.btnCancel, resources.GetString( "btnCancel.ToolTip" ) );
      this.toolTipGlobal.SetToolTip( this.btnCancel, resources.GetString( "btnCancel.ToolTip1" ) );
      this.toolTipInfo.SetToolTip( this.btnCancel, resources.GetString( "btnCancel.ToolTip2" ) );
      this.btnCancel.UseVisualStyleBackColor = true;
      // 
      // btnExeStep1
      // 
      resources.ApplyResources( this.btnExeStep1, "btnExeStep1" );
      this.btnExeStep1.AutoEllipsis = true;
      this.btnExeStep1.BackColor = System.Drawing.Color.RoyalBlue;
      this.btnExeStep1.ForeColor = System.Drawing.Color.White;
      this.btnExeStep1.Name = "btnExeStep1";
      this.toolTipChina.SetToolTip( this.btnExeStep1, resources.GetString( "btnExeStep1.ToolTip" ) );
      this.toolTipGlobal.SetToolTip( this.btnExeStep1, resources.GetString( "btnExeStep1.ToolTip1" ) );
      this.toolTipInfo.SetToolTip( this.btnExeStep1, resources.GetString( "btnExeStep1.ToolTip2" ) );
      this.btnExeStep1.UseVisualStyleBackColor = false;
      // 
      // TrialUserEnterEmailPanel
      // 
      resources.ApplyResources( this, "$this" );
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.Controls.Add( this.tlpMain );
      this.Name = "TrialUserEnterEmailPanel";
      this.toolTipInfo.SetToolTip( this, resources.GetString( "$this.ToolTip" ) );
      this.toolTipGlobal.SetToolTip( this, resources.GetString( "$this.ToolTip1" ) );
      this.toolTipChina.SetToolTip( this, resources.GetString( "$this.ToolTip2" ) );
      this.tableLayoutPanel2.ResumeLayout( false );
      this.tableLayoutPanel2.PerformLayout();
      this.tableLayoutPanel6.ResumeLayout( false );
      this.tableLayoutPanel6.PerformLayout();
      ( (System.ComponentModel.ISupportInitialize)( this.pictureBox4 ) ).EndInit();
      this.tableLayoutPanel4.ResumeLayout( false );
      this.tableLayoutPanel4.PerformLayout();
      this.groupBox1.ResumeLayout( false );
      this.groupBox1.PerformLayout();
      ( (System.ComponentModel.ISupportInitialize)( this.pbxInfo1 ) ).EndInit();
      this.tlpMain.ResumeLayout( false );
      this.tableLayoutPanel3.ResumeLayout( false );
      this.ResumeLayout( false );
    }

    private System.Windows.Forms.TableLayoutPanel tableLayoutPanel2;
    private System.Windows.Forms.Label label1;
    private System.Windows.Forms.Label lblErrorMessage;
    private System.Windows.Forms.TableLayoutPanel tableLayoutPanel6;
    private System.Windows.Forms.PictureBox pictureBox4;
    private System.Windows.Forms.Label label4;
    private System.Windows.Forms.Label lblDisplaySTEP;
    private System.Windows.Forms.CheckBox chkAgreePolicy;
    private System.Windows.Forms.TableLayoutPanel tlpMain;
    private System.Windows.Forms.TableLayoutPanel tableLayoutPanel3;
    private BRILAVEL.GENNECT.One.Gui.Winforms.Button.CloudExeButton btnExeStep1;
    private System.Windows.Forms.Button btnCancel;
    private System.Windows.Forms.LinkLabel linkLabel1;
    private System.Windows.Forms.TableLayoutPanel tableLayoutPanel4;
    private BRILAVEL.GENNECT.One.Gui.Winforms.Textbox.CustomWatermarkTextBox tbxEmail;
    private System.Windows.Forms.GroupBox groupBox1;
    private System.Windows.Forms.RadioButton rbChina;
    private System.Windows.Forms.RadioButton rbGlobal;
    private System.Windows.Forms.PictureBox pbxInfo1;
    private System.Windows.Forms.ToolTip toolTipGlobal;
    private System.Windows.Forms.ToolTip toolTipChina;
    private System.Windows.Forms.ToolTip toolTipInfo;
  }
}
