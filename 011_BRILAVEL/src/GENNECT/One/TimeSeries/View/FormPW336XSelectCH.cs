/*
 * A modal dialog that lets the user pick one measurement channel for a button owned by the caller.
 * On load, each channel button gets a tag pairing a channel with a visibility flag. It is enabled
 * only if that channel appears in the current harmonics data's wiring channels. It is then wired
 * to a handler that copies its text and tag into the caller's button and closes with OK. The OFF
 * button instead clears the visibility of the caller's current tag and also closes with OK, so
 * callers see OK in both cases.
 */
using System;
using System.Windows.Forms;

using BRILAVEL.GENNECT.One.TimeSeries.Controller;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    public class FormPW336XSelectCH : Form
    {
        private HarmonicsGraphController mController;
        private Button mButton;
        private bool mPonly;
        /// <summary>
        /// btnoff false disables the OFF button, and ponly true later disables every channel button
        /// whose text starts with "P". InitializeComponent must run before btnOff is touched,
        /// because it creates that button.
        /// </summary>
        public FormPW336XSelectCH(HarmonicsGraphController controller, Button button,bool btnoff, bool ponly = false)
        {
            this.mController = controller;
            mButton = button;
            mPonly = ponly;
            InitializeComponent();
            if (!btnoff)
            {
                btnOff.Enabled = false;
            }
        }

        private void FormPW336XSelectCH_Load(object sender, EventArgs e)
        {
            // Tags must exist before the loop, because SetValidCH reads each button's tag as a
            // PW336XSelectCH.
            ButtonTagInit();
            if (!this.DesignMode)
            {
                foreach (Control ctrl in tlpChannels.Controls)
                {
                    Button btn = ctrl as Button;
                    if (btn != null)
                    {
                        SetValidCH(btn);
                        btn.Click += Button_Click;
                        // This runs after SetValidCH, so it can only switch buttons off: with
                        // ponly set, P1 stays disabled even when it is wired.
                        if (mPonly && btn.Text.ToString().StartsWith("P"))
                        {
                            btn.Enabled = false;
                        }

                        // The button whose text equals the caller's current text gets focus; the
                        // Shown handler repeats this search.
                        if (mButton.Text == btn.Text)
                        {
                            btn.Focus();
                        }
                    }
                }
            }

            this.Text = Resources.TS_TXT_HARMLIST_GROUP_CH;

            this.btnOff.Click += BtnOff_Click;
        }

        /// <summary>
        /// Only the Visible flag of the caller's existing tag object changes; its text and channel
        /// stay as they were.
        /// </summary>
        private void BtnOff_Click(object sender, EventArgs e)
        {
            (mButton.Tag as PW336XSelectCH).Visible = false;
            DialogResult = DialogResult.OK;
        }

        private void Button_Click(object sender, EventArgs e)
        {
            Button btn = sender as Button;
            // The caller's button takes this button's tag object itself, so both buttons refer to
            // the same PW336XSelectCH.
            mButton.Text = btn.Text;
            mButton.Tag = btn.Tag;
            DialogResult = DialogResult.OK;
        }

        /// <summary>
        /// チャンネルボタン初期化処理
        /// </summary>
        private void ButtonTagInit()
        {
            // Every tag starts with Visible set to true; only the OFF button clears it.
            this.btnU1.Tag = new PW336XSelectCH(PW336XReader.Channel.U1, true);
            this.btnU2.Tag = new PW336XSelectCH(PW336XReader.Channel.U2, true);
            this.btnU3.Tag = new PW336XSelectCH(PW336XReader.Channel.U3, true);

            this.btnI1.Tag = new PW336XSelectCH(PW336XReader.Channel.I1, true);
            this.btnI2.Tag = new PW336XSelectCH(PW336XReader.Channel.I2, true);
            this.btnI3.Tag = new PW336XSelectCH(PW336XReader.Channel.I3, true);

            this.btnP1.Tag = new PW336XSelectCH(PW336XReader.Channel.P1, true);
            this.btnP2.Tag = new PW336XSelectCH(PW336XReader.Channel.P2, true);
            this.btnP3.Tag = new PW336XSelectCH(PW336XReader.Channel.P3, true);

            this.btnP.Tag = new PW336XSelectCH(PW336XReader.Channel.P, true);
        }

        /// <summary>
        /// Enables the button only when its channel is found in WiringChannels, where IndexOf
        /// returns -1 if it is absent. For example, with wiring U1, U2, I1, the U3 button is
        /// disabled. This overrides the Enabled values set in the designer.
        /// </summary>
        private void SetValidCH(Button button)
        {
            PW336XReader.Channel ch = (button.Tag as PW336XSelectCH).Channel;
            int flag = Array.IndexOf<PW336XReader.Channel>(PW336XManager.GetInstance().HarmonicsData.WiringChannels, ch);
            if (flag >= 0)
            {
                button.Enabled = true;
            }
            else
            {
                button.Enabled = false;
            }
        }

        /// <summary>
        /// Focuses the first channel button whose text matches the caller's button, then stops
        /// searching.
        /// </summary>
        private void FormPW336XSelectCH_Shown(object sender, EventArgs e)
        {
            foreach (Control ctrl in tlpChannels.Controls)
            {
                Button btn = ctrl as Button;
                if (btn != null && mButton.Text == btn.Text)
                {
                    btn.Focus();
                    break;
                }
            }
        }



        #region 自動生成



        /// <summary>
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// The load loop only visits controls inside this panel, so btnOff is never tagged or
        /// treated as a channel.
        /// </summary>
        private System.Windows.Forms.TableLayoutPanel tlpChannels;
        private System.Windows.Forms.Button btnI3;
        private System.Windows.Forms.Button btnI2;
        private System.Windows.Forms.Button btnI1;
        private System.Windows.Forms.Button btnU3;
        private System.Windows.Forms.Button btnU2;
        private System.Windows.Forms.Button btnU1;
        private System.Windows.Forms.Button btnP;
        private System.Windows.Forms.Button btnP1;
        private System.Windows.Forms.Button btnP2;
        private System.Windows.Forms.Button btnP3;
        private Button btnOff;
        private PictureBox pictureBox3;

        /// <summary>
        /// 使用されているリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージ リソースが破棄される場合 true、破棄されない場合は false です。</param>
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
            this.tlpChannels = new System.Windows.Forms.TableLayoutPanel();
            this.btnI3 = new System.Windows.Forms.Button();
            this.btnI2 = new System.Windows.Forms.Button();
            this.btnI1 = new System.Windows.Forms.Button();
            this.btnU3 = new System.Windows.Forms.Button();
            this.btnU2 = new System.Windows.Forms.Button();
            this.btnU1 = new System.Windows.Forms.Button();
            this.btnP1 = new System.Windows.Forms.Button();
            this.btnP2 = new System.Windows.Forms.Button();
            this.btnP3 = new System.Windows.Forms.Button();
            this.btnP = new System.Windows.Forms.Button();
            this.pictureBox3 = new System.Windows.Forms.PictureBox();
            this.btnOff = new System.Windows.Forms.Button();
            this.tlpChannels.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox3)).BeginInit();
            this.SuspendLayout();
            // 
            // tlpChannels
            // 
            this.tlpChannels.ColumnCount = 4;
            this.tlpChannels.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5F));
            this.tlpChannels.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5F));
            this.tlpChannels.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5F));
            this.tlpChannels.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5F));
            this.tlpChannels.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5F));
            this.tlpChannels.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5F));
            this.tlpChannels.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5F));
            this.tlpChannels.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5F));
            this.tlpChannels.Controls.Add(this.btnI3, 2, 1);
            this.tlpChannels.Controls.Add(this.btnI2, 1, 1);
            this.tlpChannels.Controls.Add(this.btnI1, 0, 1);
            this.tlpChannels.Controls.Add(this.btnU3, 2, 0);
            this.tlpChannels.Controls.Add(this.btnU2, 1, 0);
            this.tlpChannels.Controls.Add(this.btnU1, 0, 0);
            this.tlpChannels.Controls.Add(this.btnP1, 0, 2);
            this.tlpChannels.Controls.Add(this.btnP2, 1, 2);
            this.tlpChannels.Controls.Add(this.btnP3, 2, 2);
            this.tlpChannels.Controls.Add(this.btnP, 3, 2);
            this.tlpChannels.Location = new System.Drawing.Point(7, 12);
            this.tlpChannels.Name = "tlpChannels";
            this.tlpChannels.RowCount = 3;
            this.tlpChannels.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333F));
            this.tlpChannels.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333F));
            this.tlpChannels.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333F));
            this.tlpChannels.Size = new System.Drawing.Size(400, 90);
            this.tlpChannels.TabIndex = 1;
            // 
            // btnI3
            // 
            this.btnI3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnI3.Enabled = false;
            this.btnI3.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnI3.Location = new System.Drawing.Point(200, 30);
            this.btnI3.Margin = new System.Windows.Forms.Padding(0);
            this.btnI3.Name = "btnI3";
            this.btnI3.Size = new System.Drawing.Size(100, 30);
            this.btnI3.TabIndex = 5;
            this.btnI3.Text = "I3";
            this.btnI3.UseVisualStyleBackColor = true;
            // 
            // btnI2
            // 
            this.btnI2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnI2.Enabled = false;
            this.btnI2.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnI2.Location = new System.Drawing.Point(100, 30);
            this.btnI2.Margin = new System.Windows.Forms.Padding(0);
            this.btnI2.Name = "btnI2";
            this.btnI2.Size = new System.Drawing.Size(100, 30);
            this.btnI2.TabIndex = 4;
            this.btnI2.Text = "I2";
            this.btnI2.UseVisualStyleBackColor = true;
            // 
            // btnI1
            // 
            this.btnI1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnI1.Enabled = false;
            this.btnI1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnI1.Location = new System.Drawing.Point(0, 30);
            this.btnI1.Margin = new System.Windows.Forms.Padding(0);
            this.btnI1.Name = "btnI1";
            this.btnI1.Size = new System.Drawing.Size(100, 30);
            this.btnI1.TabIndex = 3;
            this.btnI1.Text = "I1";
            this.btnI1.UseVisualStyleBackColor = true;
            // 
            // btnU3
            // 
            this.btnU3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnU3.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnU3.Location = new System.Drawing.Point(200, 0);
            this.btnU3.Margin = new System.Windows.Forms.Padding(0);
            this.btnU3.Name = "btnU3";
            this.btnU3.Size = new System.Drawing.Size(100, 30);
            this.btnU3.TabIndex = 2;
            this.btnU3.Text = "U3";
            this.btnU3.UseVisualStyleBackColor = true;
            // 
            // btnU2
            // 
            this.btnU2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnU2.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnU2.Location = new System.Drawing.Point(100, 0);
            this.btnU2.Margin = new System.Windows.Forms.Padding(0);
            this.btnU2.Name = "btnU2";
            this.btnU2.Size = new System.Drawing.Size(100, 30);
            this.btnU2.TabIndex = 1;
            this.btnU2.Text = "U2";
            this.btnU2.UseVisualStyleBackColor = true;
            // 
            // btnU1
            // 
            this.btnU1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnU1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnU1.Location = new System.Drawing.Point(0, 0);
            this.btnU1.Margin = new System.Windows.Forms.Padding(0);
            this.btnU1.Name = "btnU1";
            this.btnU1.Size = new System.Drawing.Size(100, 30);
            this.btnU1.TabIndex = 0;
            this.btnU1.Text = "U1";
            this.btnU1.UseVisualStyleBackColor = true;
            // 
            // btnP1
            // 
            this.btnP1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnP1.Enabled = false;
            this.btnP1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnP1.Location = new System.Drawing.Point(0, 60);
            this.btnP1.Margin = new System.Windows.Forms.Padding(0);
            this.btnP1.Name = "btnP1";
            this.btnP1.Size = new System.Drawing.Size(100, 30);
            this.btnP1.TabIndex = 6;
            this.btnP1.Text = "P1";
            this.btnP1.UseVisualStyleBackColor = true;
            // 
            // btnP2
            // 
            this.btnP2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnP2.Enabled = false;
            this.btnP2.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnP2.Location = new System.Drawing.Point(100, 60);
            this.btnP2.Margin = new System.Windows.Forms.Padding(0);
            this.btnP2.Name = "btnP2";
            this.btnP2.Size = new System.Drawing.Size(100, 30);
            this.btnP2.TabIndex = 7;
            this.btnP2.Text = "P2";
            this.btnP2.UseVisualStyleBackColor = true;
            // 
            // btnP3
            // 
            this.btnP3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnP3.Enabled = false;
            this.btnP3.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnP3.Location = new System.Drawing.Point(200, 60);
            this.btnP3.Margin = new System.Windows.Forms.Padding(0);
            this.btnP3.Name = "btnP3";
            this.btnP3.Size = new System.Drawing.Size(100, 30);
            this.btnP3.TabIndex = 8;
            this.btnP3.Text = "P3";
            this.btnP3.UseVisualStyleBackColor = true;
            // 
            // btnP
            // 
            this.btnP.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnP.Enabled = false;
            this.btnP.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnP.Location = new System.Drawing.Point(300, 60);
            this.btnP.Margin = new System.Windows.Forms.Padding(0);
            this.btnP.Name = "btnP";
            this.btnP.Size = new System.Drawing.Size(100, 30);
            this.btnP.TabIndex = 9;
            this.btnP.Text = "P";
            this.btnP.UseVisualStyleBackColor = true;
            // 
            // pictureBox3
            // 
            this.pictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBox3.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.pictureBox3.Location = new System.Drawing.Point(7, 108);
            this.pictureBox3.Name = "pictureBox3";
            this.pictureBox3.Size = new System.Drawing.Size(400, 4);
            this.pictureBox3.TabIndex = 6;
            this.pictureBox3.TabStop = false;
            // 
            // btnOff
            // 
            this.btnOff.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnOff.Location = new System.Drawing.Point(7, 116);
            this.btnOff.Name = "btnOff";
            this.btnOff.Size = new System.Drawing.Size(100, 30);
            this.btnOff.TabIndex = 7;
            this.btnOff.Text = "OFF";
            this.btnOff.UseVisualStyleBackColor = true;
            // 
            // FormPW336XSelectCH
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(419, 152);
            this.Controls.Add(this.btnOff);
            this.Controls.Add(this.pictureBox3);
            this.Controls.Add(this.tlpChannels);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FormPW336XSelectCH";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "SELECT CH";
            this.Load += new System.EventHandler(this.FormPW336XSelectCH_Load);
            this.Shown += new System.EventHandler(this.FormPW336XSelectCH_Shown);
            this.tlpChannels.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox3)).EndInit();
            this.ResumeLayout(false);
        }
        #endregion

        #endregion


    }

    /// <summary>
    /// Pairs a channel with a visibility flag. It is stored in a Button's Tag and read back by this
    /// dialog and by the vector view.
    /// </summary>
    public class PW336XSelectCH
    {
        public PW336XReader.Channel Channel;
        public bool Visible;

        public PW336XSelectCH(PW336XReader.Channel channel, bool visible)
        {
            this.Channel = channel;
            this.Visible = visible;
        }
    }
}
