using BRILAVEL.GENNECT.One.Common.Utilities;
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// 画像出力画面クラス
    /// </summary>
    public partial class FormPowerScreenShot : Form
    {
        /// <summary>
        /// 保存
        /// </summary>
        private SaveProc mSaveProc = null;

        /// <summary>
        /// 保存方法
        /// </summary>
        public enum SaveMode
        {
            /// <summary>
            /// PNG画像ファイル
            /// </summary>
            PNG_FILE = 0,
            /// <summary>
            /// PNG画像クリップボードコピー
            /// </summary>
            PNG_COPY = 1,
            /// <summary>
            /// EMF画像ファイル
            /// </summary>
            EMF_FILE = 2,
            /// <summary>
            /// EMF画像クリップボードコピー
            /// </summary>
            EMF_COPY = 3,

            // Other spellings of the same four modes in the views that save screenshots.
            IMAGE_FILE = PNG_FILE,
            PNG_CLIPBOARD = PNG_COPY,
            IMAGE_CLIPBOARD = PNG_COPY,
            CLIPBOARD = PNG_COPY,
            CLIPBOARD_BMP_FILE = PNG_COPY,
            CLIPBOARD_EMF_FILE = EMF_FILE,
            EMF_CLIPBOARD = EMF_COPY,
            CLIPBOARD_WMF_FILE = EMF_COPY,
        }

        /// <summary>
        /// 保存方法
        /// </summary>
        /// <param name="saveMode">保存方法</param>
        /// <param name="file_name">ファイル名</param>
        /// <returns>処理結果を返却</returns>
        public delegate bool SaveProc(SaveMode saveMode, string file_name);

        /// <summary>
        /// Writes the image, at its own size, into an enhanced metafile (EMF file) for the EMF
        /// save mode. Bitmap.Save with ImageFormat.Emf writes PNG data instead. The reference
        /// control's device context sets the metafile's resolution.
        /// </summary>
        public static void SaveEmf(Control reference, Image image, string file_name)
        {
            using (Graphics refGraphics = reference.CreateGraphics())
            {
                IntPtr hdc = refGraphics.GetHdc();
                try
                {
                    using (Metafile metafile = new Metafile(file_name, hdc, new Rectangle(0, 0, image.Width, image.Height), MetafileFrameUnit.Pixel, EmfType.EmfPlusDual))
                    using (Graphics g = Graphics.FromImage(metafile))
                    {
                        g.DrawImage(image, 0, 0, image.Width, image.Height);
                    }
                }
                finally
                {
                    refGraphics.ReleaseHdc(hdc);
                }
            }
        }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public FormPowerScreenShot(SaveProc saveProc)
        {
            // The callback is stored before InitializeComponent so it is set before any handler
            // can run; null is allowed and then both buttons only close the dialog.
            mSaveProc = saveProc;
            InitializeComponent();
        }

        /// <summary>
        /// Set only when the file dialog returns OK; stays null after a clipboard copy or cancel.
        /// </summary>
        public string FileName { get; private set; }

        private void FormPowerScreenShot_Load(object sender, EventArgs e)
        {
            // Click handlers are attached here rather than in the designer, so they exist only
            // after Load has run.
            this.btnImageOutput.Click += new System.EventHandler(this.BtnImageOutput_Click);
            this.btnClipboard.Click += new System.EventHandler(this.BtnClipboard_Click);
        }

        /// <summary>
        /// 出力ボタンクリック
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="e">e</param>
        private void BtnImageOutput_Click(object sender, EventArgs e)
        {
            // 画像出力
            SaveMode saveMode = SaveMode.PNG_FILE;
            // Only PNG is offered; the EMF modes of SaveMode are never chosen by this form.
            string filter = "Image File(*.png)|*.png";
            using (SaveFileDialog dlg = new SaveFileDialog()
            {
                FileName = GetDefaultFileName(),
                InitialDirectory = string.Empty,    // 初期処理は空
                Filter = filter,
                FilterIndex = 0,
                Title = "Image Output",
                RestoreDirectory = true,
                OverwritePrompt = true,
                CheckPathExists = true
            })
            {
                // On cancel nothing is saved and this dialog stays open for another try.
                if (dlg.ShowDialog() == DialogResult.OK)
                {
                    // 出力ファイルのセット
                    this.FileName = dlg.FileName;

                    // 処理中
                    if (this.mSaveProc != null)
                    {
                        // The callback's bool result is ignored, so the dialog closes with OK even
                        // when saving fails.
                        this.mSaveProc(saveMode, dlg.FileName);
                    }

                    // ダイアログ終了
                    DialogResult = DialogResult.OK;
                }
            }
        }

        /// <summary>
        /// The default name has no extension; the PNG filter lets the file dialog add it.
        /// </summary>
        private string GetDefaultFileName()
        {
            string dateString = CommonUtility.GetSimpleDateTimeString(DateTime.Now);
            return string.Format("{0}", dateString);
        }

        /// <summary>
        /// クリップボードボタンクリック
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="e">e</param>
        private void BtnClipboard_Click(object sender, EventArgs e)
        {
            // コピー
            SaveMode saveMode = SaveMode.PNG_COPY;

            // 処理中
            if (this.mSaveProc != null)
            {
                // Clipboard mode passes an empty file name, so the callback must not treat it as a
                // path.
                this.mSaveProc(saveMode, string.Empty);
            }

            // ダイアログ終了
            DialogResult = DialogResult.OK;
        }
    }
}
