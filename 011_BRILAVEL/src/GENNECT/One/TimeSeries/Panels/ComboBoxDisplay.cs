/*
 * A ComboBox preset with two entries, the show and hide texts from resources, so index 0 means
 * show and index 1 means hide.
 */
using System.ComponentModel;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.Panels
{
    /// <summary>
    /// 表示コンボボックス
    /// </summary>
    /// <remarks></remarks>
    public class ComboBoxDisplay : ComboBox
    {
        /// <summary>
        /// 表示コンボボックスコンストラクタ
        /// </summary>
        public ComboBoxDisplay()
        {
            // The items are added in InitializeComponent, so they exist as soon as the constructor
            // returns.
            InitializeComponent();
        }

        /// <summary>
        /// OnPaint
        /// </summary>
        /// <param name="pe">イベント引数</param>
        /// <remarks></remarks>
        protected override void OnPaint(System.Windows.Forms.PaintEventArgs pe)
        {
            // Adds nothing to the base paint.
            base.OnPaint(pe);
        }

        /// <summary>
        /// コンテナ
        /// </summary>
        /// <remarks></remarks>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// リソースの破棄
        /// </summary>
        /// <param name="disposing">デストラクタ判定</param>
        /// <remarks></remarks>
        protected override void Dispose(bool disposing)
        {
            // components is never assigned, so only the base disposal runs.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region コンポーネント デザイナで生成されたコード

        /// <summary>
        /// コンポーネント初期化
        /// </summary>
        /// <remarks></remarks>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // ComboBoxDisplay
            // 
            this.Items.AddRange(new object[] {
            Properties.Resources.TS_TXT_COMMON_SHOW,
            Properties.Resources.TS_TXT_COMMON_HIDE});
            this.ResumeLayout(false);

        }

        /// <summary>
        /// 項目取得
        /// </summary>
        /// <returns>項目コレクション</returns>
        /// <remarks></remarks>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new System.Windows.Forms.ComboBox.ObjectCollection Items
        {
            // Hidden from designer serialization, so a form using this control does not write the
            // two entries into its own code and add them a second time.
            get
            {
                return base.Items;
            }
        }
        #endregion
    }
}
