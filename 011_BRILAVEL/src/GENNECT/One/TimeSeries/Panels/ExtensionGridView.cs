/*
 * A DataGridView that watches the raw horizontal and vertical scroll messages before passing them
 * on. Any scroll message other than end-of-scroll marks the user as scrolling in that direction;
 * an end-of-scroll message clears all the scrolling flags and raises UserScrollComplete with
 * "HORIZONTAL" or "VERTICAL". The grid's default cell style and row height are set in
 * InitializeComponent.
 */
using System;
using System.Windows.Forms;

using BRILAVEL.GENNECT.One.TimeSeries.Common.EventArg;
using System.ComponentModel;

namespace BRILAVEL.GENNECT.One.TimeSeries.Panels
{
    public class ExtensionGridView : DataGridView
    {
        private const int WM_HSCROLL = (0x114); //276
        private const int WM_VSCROLL = (0x115); //277
        /// <summary>
        /// Scroll request code carried in the low word of wParam when the user releases the scroll
        /// bar, ending a scroll.
        /// </summary>
        private const int SB_ENDSCROLL = 0x8;

        private IContainer components = null;

        /// <summary>
        /// True from the first non-ending scroll message in either direction until the next
        /// end-of-scroll message.
        /// </summary>
        public bool IsUserScrolling { get; private set; } = false;

        /// <summary>
        /// 垂直方向ユーザスクロール中かどうか
        /// </summary>
        public bool IsUserVerticalScrolling { get; private set; } = false;

        /// <summary>
        /// 水平方向ユーザスクロール中かどうか
        /// </summary>
        public bool IsUserHorizontalScrolling { get; private set; } = false;

        public bool IsVertical { get; private set; } = false;

        /// <summary>
        /// スクロールが発生した時のイベント(UserScrollComplete)
        /// ScrollPolicy: string ["HORIZONTAL", "VERTICAL"]
        /// </summary>
        public event EventHandler<StringEventArgs> UserScrollComplete;

        public ExtensionGridView()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Registers the grid with the given container so it is disposed with it.
        /// </summary>
        public ExtensionGridView(IContainer container)
        {
            container.Add(this);
            InitializeComponent();
        }

        protected virtual void OnUserScrollComplete(string value)
        {
            // The handler is copied to a local first, so an unsubscribe between the null check and
            // the call cannot leave a null delegate to invoke.
            EventHandler<StringEventArgs> eventHandler = this.UserScrollComplete;
            if (eventHandler != null)
            {
                eventHandler(this, new StringEventArgs(value));
            }
        }

        /// <summary>
        /// overrideメソッドでdatagridviewの動作を取得 (イベント情報取得)
        /// </summary>
        /// <param name="m"></param>
        protected override void WndProc(ref Message m)
        {
            if (m.Msg == WM_HSCROLL || m.Msg == WM_VSCROLL)
            {
                // Only the low 16 bits hold the scroll request code; the high word, which carries
                // the thumb position for drag codes, is masked off.
                if ((short)(m.WParam.ToInt32() & 0xFFFF) == SB_ENDSCROLL)
                {
                    // An end message in one direction clears the flags for both directions.
                    IsUserScrolling = false;
                    IsUserHorizontalScrolling = false;
                    IsUserVerticalScrolling = false;
                    string scollPolicy = String.Empty;

                    // スクロール動作を判定する
                    if (m.Msg == WM_HSCROLL)    //水平移動
                    {
                        scollPolicy = "HORIZONTAL";
                    }

                    if (m.Msg == WM_VSCROLL) //垂直移動
                    {
                        scollPolicy = "VERTICAL";
                    }

                    OnUserScrollComplete(scollPolicy);
                }
                else
                {
                    // Each direction's flag is set only by its own messages and cleared only by an
                    // end message.
                    if (m.Msg == WM_HSCROLL)    //水平移動
                    {
                        IsUserHorizontalScrolling = true;
                    }

                    if (m.Msg == WM_VSCROLL) //垂直移動
                    {
                        IsUserVerticalScrolling = true;
                    }

                    IsUserScrolling = true;
                }
            }

            // The message always reaches the base grid, so scrolling still happens; the flags are
            // updated before it.
            base.WndProc(ref m);
        }

        /// <summary> 
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージ リソースを破棄する場合は true を指定し、その他の場合は false を指定します。</param>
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
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle = new System.Windows.Forms.DataGridViewCellStyle();
            ((System.ComponentModel.ISupportInitialize)this).BeginInit();
            this.SuspendLayout();
            // 
            // extensionGridView
            // 
            dataGridViewCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            dataGridViewCellStyle.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle.SelectionBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(205)))), ((int)(((byte)(213)))), ((int)(((byte)(235)))));
            dataGridViewCellStyle.SelectionForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.DefaultCellStyle = dataGridViewCellStyle;
            this.RowTemplate.Height = 21;
            ((System.ComponentModel.ISupportInitialize)this).EndInit();
            this.ResumeLayout(false);
        }

        #endregion

    }
}
