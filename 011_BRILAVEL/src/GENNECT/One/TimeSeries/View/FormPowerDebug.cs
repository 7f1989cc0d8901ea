/*
 * A dockable debug panel that moves the shared cursor through the controller it is given. The
 * constructor stores the controller and shows in the first text box how many direct-read channel
 * metadata entries the model holds. Outside code can write into the second box through CursorText.
 * The jump-to-start and jump-to-end buttons set Model.CursorPoint and then ask the view to move
 * viewer 0 there, but only in the Single, Double and Double_Plus1 cursor modes. The six step
 * buttons pass a signed offset to the view whatever the mode.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Controller;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.ViewModel;
using WeifenLuo.WinFormsUI.Docking;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    public class FormPowerDebug : DockContent
    {
        /// <summary>
        /// Controller supplying the model (cursor mode, cursor position, channel data) and the view
        /// that actually moves the cursor.
        /// </summary>
        private MainViewController mController;

        private System.ComponentModel.IContainer components = null;
        private TextBox textBox1;
        private Button button8;
        private TextBox textBox2;
        private Button button7;
        private Button button1;
        private Button button6;
        private Button button2;
        private Button button5;
        private Button button3;
        private Button button4;

        public FormPowerDebug(MainViewController controller)
        {
            mController = controller;

            InitializeComponent();
            // Must run after InitializeComponent, because textBox1 is created there; the count is
            // read only once, so later channel changes do not update this text.
            textBox1.Text = string.Format("電力演算を行うための、\n\n直接読込用のチャネル情報が{0}ch分あります", controller.Model.ChannelMetaDataDirectAllCh.Count);
        }


        /// <summary>
        /// Write-only; the new text replaces whatever the second box showed.
        /// </summary>
        public string CursorText
        {
            set
            {
                textBox2.Text = value;
            }
        }

        private void FormPowerDebug_Load(object sender, EventArgs e)
        {
        }

        private void Button1_Click(object sender, EventArgs e)
        {
            if (mController.Model.CursorMode == Constant.CursorMode.Single ||
                mController.Model.CursorMode == Constant.CursorMode.Double ||
                mController.Model.CursorMode == Constant.CursorMode.Double_Plus1)
            {
                int viewerIndex = 0; // 1番目のviewerを操作するとした場合
                // The model position is set before the view call so the view receives the new
                // value; 0 is the first sample.
                mController.Model.CursorPoint = 0;
                mController.View.ViewerCursorMove(viewerIndex, mController.Model.CursorPoint);
            }
        }

        private void Button2_Click(object sender, EventArgs e)
        {
            if (mController.Model.CursorMode == Constant.CursorMode.Single ||
                mController.Model.CursorMode == Constant.CursorMode.Double ||
                mController.Model.CursorMode == Constant.CursorMode.Double_Plus1)
            {
                int viewerIndex = 0; // 1番目のviewerを操作するとした場合
                var ch = 0;
                var data = (ChannelMeta)mController.Model.ChannelMetaDataDirectAllCh[ch];
                // Channel 0's sample count gives the end position: with 1000 samples the cursor
                // goes to index 999.
                mController.Model.CursorPoint = data._Data._Count - 1;
                mController.View.ViewerCursorMove(viewerIndex, mController.Model.CursorPoint);
            }
        }

        private void Button3_Click(object sender, EventArgs e)
        {
            // Relative moves skip the cursor-mode check; the sign gives the direction and the
            // magnitude the step size, here one sample back.
            mController.View.ViewerCursorLeftRight(-1);
        }

        private void Button4_Click(object sender, EventArgs e)
        {
            mController.View.ViewerCursorLeftRight(1);
        }

        private void Button5_Click(object sender, EventArgs e)
        {
            mController.View.ViewerCursorLeftRight(-10);
        }

        private void Button6_Click(object sender, EventArgs e)
        {
            mController.View.ViewerCursorLeftRight(10);
        }

        private void Button7_Click(object sender, EventArgs e)
        {
            mController.View.ViewerCursorLeftRight(-100);
        }

        private void Button8_Click(object sender, EventArgs e)
        {
            mController.View.ViewerCursorLeftRight(100);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.textBox1 = new System.Windows.Forms.TextBox();
            this.button8 = new System.Windows.Forms.Button();
            this.textBox2 = new System.Windows.Forms.TextBox();
            this.button7 = new System.Windows.Forms.Button();
            this.button1 = new System.Windows.Forms.Button();
            this.button6 = new System.Windows.Forms.Button();
            this.button2 = new System.Windows.Forms.Button();
            this.button5 = new System.Windows.Forms.Button();
            this.button3 = new System.Windows.Forms.Button();
            this.button4 = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // textBox1
            // 
            this.textBox1.Location = new System.Drawing.Point(41, 27);
            this.textBox1.Multiline = true;
            this.textBox1.Name = "textBox1";
            this.textBox1.Size = new System.Drawing.Size(693, 96);
            this.textBox1.TabIndex = 10;
            // 
            // textBox2
            // 
            this.textBox2.Location = new System.Drawing.Point(41, 193);
            this.textBox2.Multiline = true;
            this.textBox2.Name = "textBox2";
            this.textBox2.Size = new System.Drawing.Size(693, 98);
            this.textBox2.TabIndex = 11;
            // 
            // button1
            // 
            this.button1.Location = new System.Drawing.Point(41, 326);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(75, 23);
            this.button1.TabIndex = 12;
            this.button1.Text = "カーソル先頭";
            this.button1.UseVisualStyleBackColor = true;
            this.button1.Click += new System.EventHandler(this.Button1_Click);
            // 
            // button2
            // 
            this.button2.Location = new System.Drawing.Point(659, 326);
            this.button2.Name = "button2";
            this.button2.Size = new System.Drawing.Size(75, 23);
            this.button2.TabIndex = 13;
            this.button2.Text = "カーソル末尾";
            this.button2.UseVisualStyleBackColor = true;
            this.button2.Click += new System.EventHandler(this.Button2_Click);
            // 
            // button3
            // 
            this.button3.Location = new System.Drawing.Point(307, 326);
            this.button3.Name = "button3";
            this.button3.Size = new System.Drawing.Size(69, 23);
            this.button3.TabIndex = 14;
            this.button3.Text = "カーソル-1";
            this.button3.UseVisualStyleBackColor = true;
            this.button3.Click += new System.EventHandler(this.Button3_Click);
            // 
            // button4
            // 
            this.button4.Location = new System.Drawing.Point(399, 326);
            this.button4.Name = "button4";
            this.button4.Size = new System.Drawing.Size(67, 22);
            this.button4.TabIndex = 15;
            this.button4.Text = "カーソル+1";
            this.button4.UseVisualStyleBackColor = true;
            this.button4.Click += new System.EventHandler(this.Button4_Click);
            // 
            // button5
            // 
            this.button5.Location = new System.Drawing.Point(223, 326);
            this.button5.Name = "button5";
            this.button5.Size = new System.Drawing.Size(71, 23);
            this.button5.TabIndex = 16;
            this.button5.Text = "カーソル-10";
            this.button5.UseVisualStyleBackColor = true;
            this.button5.Click += new System.EventHandler(this.Button5_Click);
            // 
            // button6
            // 
            this.button6.Location = new System.Drawing.Point(479, 326);
            this.button6.Name = "button6";
            this.button6.Size = new System.Drawing.Size(73, 22);
            this.button6.TabIndex = 17;
            this.button6.Text = "カーソル+10";
            this.button6.UseVisualStyleBackColor = true;
            this.button6.Click += new System.EventHandler(this.Button6_Click);
            // 
            // button7
            // 
            this.button7.Location = new System.Drawing.Point(129, 326);
            this.button7.Name = "button7";
            this.button7.Size = new System.Drawing.Size(86, 23);
            this.button7.TabIndex = 18;
            this.button7.Text = "カーソル-100";
            this.button7.UseVisualStyleBackColor = true;
            this.button7.Click += new System.EventHandler(this.Button7_Click);
            // 
            // button8
            // 
            this.button8.Location = new System.Drawing.Point(564, 326);
            this.button8.Name = "button8";
            this.button8.Size = new System.Drawing.Size(81, 22);
            this.button8.TabIndex = 19;
            this.button8.Text = "カーソル+100";
            this.button8.UseVisualStyleBackColor = true;
            this.button8.Click += new System.EventHandler(this.Button8_Click);
            // 
            // FormPowerDebug
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(784, 561);
            this.Controls.Add(this.textBox1);
            this.Controls.Add(this.button8);
            this.Controls.Add(this.textBox2);
            this.Controls.Add(this.button7);
            this.Controls.Add(this.button1);
            this.Controls.Add(this.button6);
            this.Controls.Add(this.button2);
            this.Controls.Add(this.button5);
            this.Controls.Add(this.button3);
            this.Controls.Add(this.button4);
            this.Name = "FormPowerDebug";
            this.Text = "FormPowerDebug";
            this.Load += new System.EventHandler(this.FormPowerDebug_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
