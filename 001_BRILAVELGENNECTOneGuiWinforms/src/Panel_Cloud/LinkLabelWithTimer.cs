/*
 * A LinkLabel that disables itself when clicked and enables itself again after about 30 seconds,
 * counted by a one-second timer. While it waits, it shows a tooltip with the wait time. The click
 * handler resets the countdown and starts the timer, and the tick handler counts down and then
 * restores the label.
 */
using System;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Gui.Winforms.ToolTip;
using BRILAVEL.GENNECT.One.Gui.Winforms.Properties;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel_Cloud {
	/// <summary>
	/// 指定した時間が経過するとリンクを再度通過できるようになる。
	/// </summary>
	public class LinkLabelWithTimer : LinkLabel{
		// クリック後、30秒間リンクを無効にする
		// 30秒経過したら再度クリックできるようにする

		private System.ComponentModel.IContainer components;

		private int duration = 30;

		private CustomToolTipShownOnDisabled toolTip = new CustomToolTipShownOnDisabled();

		private System.Windows.Forms.Timer timer1;
		public LinkLabelWithTimer()
		{
			InitializeComponent();
			toolTip = new CustomToolTipShownOnDisabled();
			this.Enabled = true;
			duration = 30;
			timer1 = new System.Windows.Forms.Timer();
			timer1.Interval = 1000;
			this.Click += LinkLabelWithTimer_Click;
			// Removing before adding keeps a single Tick subscription.
			timer1.Tick -= Timer1_Tick;
			timer1.Tick += Timer1_Tick;

		}

		private void LinkLabelWithTimer_Click(object? sender, EventArgs e)
		{
			// 非活性化する
			this.LinkVisited = true;
			this.Enabled = false;
			// Restarting at 30 also resets any countdown already running.
			duration = 30;
			timer1.Start();
			// The tooltip text is formatted once with the starting value 30 and does not change as
			// the countdown runs.
			toolTip.SetToolTip(this, string.Format(Resources.Txt_toolTip_LinkLabelWithTimer, duration.ToString()));
		}

		/// <summary>
		/// durationの値に応じて、LinkLabelを非活性化する時間を制御する。
		/// durationが 0 になったら、timer1を終了して、LinkLabelを活性化する。
		/// </summary>
		private void Timer1_Tick(object? sender, EventArgs e)
		{
			// Starting from 30, ticks 1 to 30 count down to 0, and tick 31 stops the timer and
			// enables the label, so the link stays unavailable for about 31 seconds.
			try{
				// 自身が存在しないときはtimer1を停止してイベントを解除する
				if(this == null) {
					if(timer1 != null) {
						timer1.Stop();
						timer1.Tick -= Timer1_Tick;
					}
					return;
				} else if(duration == 0) {
					timer1.Stop();
					this.Enabled = true;
				} else if(duration > 0) {
					duration--;
				}
			} catch(Exception){
			}
		}

		/// <summary>
		/// 使用済みのリソースをすべてクリーンアップします。
		/// </summary>
		/// <param name="disposing">マネージド リソースを破棄する場合は true を指定し、使用しない場合は false を指定します。</param>
		protected override void Dispose(bool disposing)
		{
			if(disposing && (components != null)) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Component Designer generated code

		/// <summary>
		/// デザイナー サポートに必要なメソッドです。このメソッドの内容を
		/// コード エディターで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.timer1 = new System.Windows.Forms.Timer(this.components);
			this.SuspendLayout();
			// 
			// LinkLabelWithTimer
			// 
			this.ResumeLayout(false);

		}
		#endregion
	}
}
