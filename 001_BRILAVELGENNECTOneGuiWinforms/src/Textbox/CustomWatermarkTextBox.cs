/*
 * A TextBox that paints placeholder text over its own client area while it is enabled and empty.
 * The watermark is drawn straight onto the window after the base control finishes paint and
 * left-button-down messages, and again after double-clicks and text changes, so native drawing
 * does not cover it. The isWatermarkCleaned flag records whether a watermark has been painted
 * since the last cleanup. OnTextChanged reads that flag to force a repaint that wipes leftover
 * watermark pixels once the drawing conditions no longer hold.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Textbox
{
    /// <summary>
    /// ウォーターマーク機能付きテキストボックス
    /// </summary>
    public class CustomWatermarkTextBox : TextBox
    {
        /// <summary>
        /// ウォーターマークテキスト
        /// </summary>
        [System.ComponentModel.Browsable(true)]
        [System.ComponentModel.Description("ユーザにウォーターマークとして表示するテキストを取得または設定します。")]
        [System.ComponentModel.Category("外観")]
        [System.ComponentModel.Localizable(true)]
        [System.ComponentModel.DefaultValue("")]
        public string WatermarkText { get; set; } = string.Empty;

        /// <summary>
        /// ウォーターマークテキスト色
        /// </summary>
        [System.ComponentModel.Browsable(true)]
        [System.ComponentModel.Description("ユーザにウォーターマークとして表示するテキスト色を取得または設定します。")]
        [System.ComponentModel.Category("外観")]
        [System.ComponentModel.Localizable(true)]
        [System.ComponentModel.DefaultValue(typeof(Color), "DarkGray")]
        public Color WatermarkColor { get; set; } = Color.DarkGray;

        /// <summary>
        /// ウォーターマークが消去されているか
        /// </summary>
        private bool isWatermarkCleaned = true;

        /// <summary>
        /// デザイナで使用する定義
        /// </summary>
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public CustomWatermarkTextBox()
        {
            // Creates the components container that Dispose later releases.
            InitializeComponent();
        }

        /// <summary>
        /// メッセージ処理を行います
        /// </summary>
        protected override void WndProc(ref Message m)
        {
            // The base handler runs first so native painting is finished before the watermark goes
            // on top; drawing first would let it be painted over.
            base.WndProc(ref m);

            // ウィンドウメッセージが描画の場合、未入力の場合はウォーターマークテキストを表示する
            if (m.Msg == 15 || m.Msg == 513)
            {
                // A disabled box, any text, or an empty WatermarkText skips drawing.
                if (Enabled && string.IsNullOrEmpty(Text) && !string.IsNullOrEmpty(WatermarkText))
                {
                    DrawWatermarkText();
                }
            }
        }

        /// <summary>
        /// ダブルクリック処理を行います
        /// </summary>
        /// <param name="e">イベント情報</param>
        protected override void OnDoubleClick(EventArgs e)
        {
            base.OnDoubleClick(e);

            // 未入力の場合はウォーターマークテキストを表示する
            if (Enabled && string.IsNullOrEmpty(Text) && !string.IsNullOrEmpty(WatermarkText))
            {
                DrawWatermarkText();
            }
        }

        /// <summary>
        /// テキストボックスのテキスト変更時処理を行います
        /// </summary>
        /// <param name="e">イベント情報</param>
        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);

            // 未入力の場合はウォーターマークテキストを表示する
            if (Enabled && string.IsNullOrEmpty(Text) && !string.IsNullOrEmpty(WatermarkText))
            {
                DrawWatermarkText();
            }
            else if (!isWatermarkCleaned)
            {
                CleanWatermarkDisplayGarbage();
            }
        }

        /// <summary>
        /// ウォーターマークテキストを表示します
        /// </summary>
        private void DrawWatermarkText()
        {
            // Drawing on a Graphics taken from Handle bypasses OnPaint, and the using block
            // releases it right after.
            using (var g = Graphics.FromHwnd(Handle))
            {
                var rect = ClientRectangle;
                // Shifts the text one pixel right and down; the rectangle keeps its size.
                rect.Offset(1, 1);
                TextRenderer.DrawText(g, WatermarkText, Font, rect, WatermarkColor, TextFormatFlags.Default);

                // ウォーターマークテキストが表示されている判定にする
                isWatermarkCleaned = false;
            }
        }

        /// <summary>
        /// ウォーターマークテキストのゴミを消去します
        /// </summary>
        private void CleanWatermarkDisplayGarbage()
        {
            // Refresh repaints at once; the WM_PAINT it causes reaches WndProc, which draws
            // nothing because the drawing test now fails.
            Refresh();

            // ウォーターマークテキストが削除されている判定にする
            isWatermarkCleaned = true;
        }

        /// <summary>
        /// コンテナファイルでは破棄する際に、Dispose メソッドをオーバーライドしてコンポーネントの <see cref="components"/> を破棄します。
        /// </summary>
        /// <param name="disposing">マネージ リソースを破棄する場合は <see langword="true" />、破棄しない場合は <see langword="false" />。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            // The base disposal runs whether or not components exists.
            base.Dispose(disposing);
        }

        /// <summary>
        /// デザイナ サポートに必要なメソッドです
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
        }
    }
}
