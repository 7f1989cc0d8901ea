/*
 * A dockable view that draws the harmonic vectors of one channel from the harmonics data held by
 * PW336XManager. Execute takes commands as keys in a dictionary. "DataChange" aligns the
 * AVG/MAX/MIN box with whether only averages exist and resets the channel to the data's default.
 * "DataIndex" picks a record and rebuilds the vectors, and "Refresh" reapplies font and units and
 * redraws. UpdateVectorData fetches value, phase and percent lists for the current mode, channel
 * and index, turns them into one vector item per entry, and passes them to the control through
 * UpdateUnit. Choosing a channel on the control opens FormPW336XSelectCH.
 */
using System;
using System.Windows.Forms;
using WeifenLuo.WinFormsUI.Docking;
using System.Collections.Generic;
using System.Drawing;

using BRILAVEL.GENNECT.One.TimeSeries.Controller;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using BRILAVEL.GENNECT.One.TimeSeries.ViewModel;
using System.Drawing.Imaging;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// ベクタ取り込みフォーム
    /// </summary>
    public class FormPW336XVector : DockContent, ICommand
    {

        /// <summary>コントローラ</summary>
        HarmonicsGraphController mController;

        /// <summary>
        /// Record index passed to every harmonics getter; it stays 0 until a "DataIndex" command
        /// sets it.
        /// </summary>
        public int DataIndex { set; get; } = 0;

        /// <summary>
        /// Cleared and refilled in place by UpdateVectorData; this same list instance is handed to
        /// the control in UpdateUnit.
        /// </summary>
        private List<PW336XVectorControl.HarmonicVectorControlData> vectorDatas = new List<PW336XVectorControl.HarmonicVectorControlData>();
        /// <summary>
        /// Starts at P1 until a "DataChange" command or a channel choice replaces it; it drives
        /// both the data lookup and the unit lookup.
        /// </summary>
        private PW336XReader.Channel CurrentChannel = PW336XReader.Channel.P1;

        /// <summary>
        /// 本体側の数値の見た目実装
        /// </summary>
        /// <param name="controller"></param>
        public FormPW336XVector(HarmonicsGraphController controller)
        {
            this.mController = controller;
            InitializeComponent();
        }
        /// <summary>
        /// コマンドの実行
        /// </summary>
        /// <param name="parameter"></param>
        /// <param name="completion"></param>
        public void Execute(Dictionary<string, object> parameter, Action<object> completion)
        {
            // Each key is checked on its own, so one dictionary can carry several commands. They
            // run in the order DataChange, DataIndex, Refresh, so a channel reset happens before
            // vectors are rebuilt in the same call.
            if (parameter.ContainsKey("DataChange"))
            {
                // When the data holds averages only, the box is forced to index 0 and locked. When
                // the box is locked and the data has more than averages, it is unlocked but keeps
                // its selection. Setting SelectedIndex fires CmbData_SelectedIndexChanged only if
                // the index actually changes.
                if (cmbData.Enabled)
                {
                    if (PW336XManager.GetInstance().HarmonicsData.IsAverageOnly)
                    {
                        cmbData.SelectedIndex = 0;
                        cmbData.Enabled = false;
                    }
                }
                else
                {
                    if (!PW336XManager.GetInstance().HarmonicsData.IsAverageOnly)
                    {
                        cmbData.Enabled = true;
                    }
                }
                // The new channel is shown on the control here, but vectors are only rebuilt by a
                // later UpdateVectorData, such as a "DataIndex" key in the same call.
                CurrentChannel = PW336XManager.GetInstance().HarmonicsData.VectorDefaultChannels;
                hvcVectorControl.SelectChannel(CurrentChannel);

                //PW8001は無効
                this.Enabled = true;
                // The form is re-enabled on every DataChange and disabled again only when the
                // "PW336XType" key is present and equals PW8001.
                if (parameter.ContainsKey("PW336XType") && (PW336XManager.PW336XType)parameter["PW336XType"] == PW336XManager.PW336XType.PW8001)
                {
                    this.Enabled = false;
                }
            }
            if (parameter.ContainsKey("DataIndex"))
            {
                DataIndex = (int)parameter["DataIndex"];
                UpdateVectorData();
            }
            if (parameter.ContainsKey("Refresh"))
            {
                // The font is applied before UpdateUnit and Refresh so that the redraw uses the
                // new font and current units.
                hvcVectorControl.SetFont(mController.View.GetFont(mController.View.BarVectListOther.TextVectorSize),true);
                UpdateUnit();
                hvcVectorControl.Refresh();
            }
        }

        /// <summary>
        /// The voltage unit supplies the unit string, value decimals and supplementary unit. The
        /// phase unit supplies only the phase decimals, and its unit string is not used. Last, the
        /// rebuilt vector list is assigned to the control.
        /// </summary>
        private void UpdateUnit()
        {
            PW336XBarVectListCommon.PW336XUnit unit = mController.View.GetUnit(CurrentChannel,PW336XReader.Unit.Voltage,out string unitstring);
            hvcVectorControl.UnitString = unitstring;
            hvcVectorControl.MeasureDecimals = unit.MeasureDecimals;
            hvcVectorControl.DefaultSubUnit = (float)unit.SupplementaryUnit;
            unit = mController.View.GetUnit(CurrentChannel, PW336XReader.Unit.Phase, out unitstring);
            hvcVectorControl.PhaseMeasureDecimals = unit.MeasureDecimals;
            hvcVectorControl.HarmonicVectorControlDataList = vectorDatas;

        }

        /// <summary>
        /// SelectedIndex is set before the handler is attached, so loading does not trigger
        /// UpdateVectorData. The font is applied only outside the designer.
        /// </summary>
        private void FormPW336XVector_Load(object sender, EventArgs e)
        {
            cmbData.SelectedIndex = 0;
            cmbData.SelectedIndexChanged += CmbData_SelectedIndexChanged;
            hvcVectorControl.ChannelSelectEvent += HvcVectorControl_ChannelSelectEvent;
            if (!this.DesignMode)
            {
                hvcVectorControl.SetFont(mController.View.GetFont(mController.View.BarVectListOther.TextVectorSize), false);
            }
            hvcVectorControl.SetVectorParam(mController.View.VectorParam);
            btnScreenShot.Click += BtnScreenShot_Click;

            this.Text = Resources.TS_TXT_HARMVECTOR_TABNAME;
            btnScreenShot.Text = Resources.TS_TXT_HARMLIST_BTN_SCREENSHOT;
        }


        /// <summary>
        /// OFF is disabled in this dialog, so OK always means a channel was picked. The new channel
        /// is read from the tag the dialog copied onto the control's button. Any other result sets
        /// IsCancel to report that nothing was chosen.
        /// </summary>
        private void HvcVectorControl_ChannelSelectEvent(object sender, PW336XVectorControl.ChannelEventArgs e)
        {
            using (FormPW336XSelectCH formWH = new FormPW336XSelectCH(mController,e.ChannelButton,false))
            {
                if (formWH.ShowDialog() == DialogResult.OK)
                {
                    e.IsCancel = false;
                    CurrentChannel = (e.ChannelButton.Tag as PW336XSelectCH).Channel;

                    UpdateVectorData();
                }
                else
                {
                    e.IsCancel = true;
                }

            }
        }

        private void CmbData_SelectedIndexChanged(object sender, EventArgs e)
        {
            UpdateVectorData();
        }

        /// <summary>
        /// UIのデータを更新する
        /// </summary>
        private void UpdateVectorData()
        {
                 
            // The box index is cast straight to DataMode, so the order of the box items must match
            // the enum values handled in the switch below.
            PW336XReader.DataMode dataMode = (PW336XReader.DataMode)cmbData.SelectedIndex;

            PW336XManager.PW336XHarmonics lHarmonics = PW336XManager.GetInstance().HarmonicsData;
            List<float> Valuelist = null;
            List<float> Anglelist = null;
            List<float> Lengthlist = null;
            switch (dataMode)
            {
                case PW336XReader.DataMode.AVG:
                    Valuelist = lHarmonics.GetAverageValues(CurrentChannel, PW336XReader.Unit.Voltage, DataIndex);
                    Anglelist = lHarmonics.GetAverageValues(CurrentChannel, PW336XReader.Unit.Phase, DataIndex);
                    Lengthlist = lHarmonics.GetAverageValues(CurrentChannel, PW336XReader.Unit.Percent, DataIndex);
                    break;
                case PW336XReader.DataMode.MAX:
                    Valuelist = lHarmonics.GetMaxValues(CurrentChannel, PW336XReader.Unit.Voltage, DataIndex);
                    Anglelist = lHarmonics.GetMaxValues(CurrentChannel, PW336XReader.Unit.Phase, DataIndex);
                    Lengthlist = lHarmonics.GetMaxValues(CurrentChannel, PW336XReader.Unit.Percent, DataIndex);
                    break;
                case PW336XReader.DataMode.MIN:
                    Valuelist = lHarmonics.GetMinValues(CurrentChannel, PW336XReader.Unit.Voltage, DataIndex);
                    Anglelist = lHarmonics.GetMinValues(CurrentChannel, PW336XReader.Unit.Phase, DataIndex);
                    Lengthlist = lHarmonics.GetMinValues(CurrentChannel, PW336XReader.Unit.Percent, DataIndex);
                    break;
                default:
                    // 通過しない
                    break;
            }

            vectorDatas.Clear();
            // The count of Valuelist drives the loop, and the angle and length lists are indexed
            // with the same i. Each value that fails IsValueValidate becomes NaN. Labels are
            // 1-based, so entry i = 0 is labelled "1".
            for (int i = 0; i < Valuelist.Count; i++)
            {
                PW336XVectorControl.HarmonicVectorControlData Vectordata = new PW336XVectorControl.HarmonicVectorControlData()
                {
                    VectorValue = (PW336XManager.GetInstance().IsValueValidate(Valuelist[i])) ? Valuelist[i] : float.NaN,
                    VectorAngle = (PW336XManager.GetInstance().IsValueValidate(Anglelist[i])) ? Anglelist[i] : float.NaN,
                    VectorLeng = (PW336XManager.GetInstance().IsValueValidate(Lengthlist[i])) ? Lengthlist[i] : float.NaN,
                    VectorColor = Color.Black,
                    VectorText = string.Format("{0}",i + 1)

                };
                this.vectorDatas.Add(Vectordata);
            }
            // The control receives the list only after it has been fully rebuilt.
            UpdateUnit();
        }
        /// <summary>
        /// The screenshot dialog is given ScreenShot as the callback that does the actual rendering
        /// and saving.
        /// </summary>
        private void BtnScreenShot_Click(object sender, EventArgs e)
        {
            using (FormPowerScreenShot wnd = new FormPowerScreenShot(ScreenShot))
            {
                wnd.ShowDialog();
            }
        }

        /// <summary>
        /// スクリーンショット処理
        /// </summary>
        /// <param name="saveMode">保存形式</param>
        /// <param name="file_name">ファイル保存時のファイル名</param>
        /// <returns></returns>
        private bool ScreenShot(FormPowerScreenShot.SaveMode saveMode, string file_name)
        {
            // Any exception is shown as a warning and turned into a false result. An unknown mode
            // also returns false, and success returns true.
            try
            {
                switch (saveMode)
                {
                    case FormPowerScreenShot.SaveMode.IMAGE_FILE:
                    case FormPowerScreenShot.SaveMode.IMAGE_CLIPBOARD:
                        // 画像保存とクリップボードのコピー

                        // ピクチャボックスサイズのビットマップ生成
                        Size size = this.hvcVectorControl.Size;
                        // The control is rendered at its current on-screen size. IMAGE_FILE writes
                        // the bitmap as PNG, and IMAGE_CLIPBOARD puts it on the clipboard.
                        using (Bitmap svg_image = new Bitmap(size.Width, size.Height))
                        {
                            // ビットマップに描画する
                            this.hvcVectorControl.DrawToBitmap(svg_image, new Rectangle(0, 0, size.Width, size.Height));


                            if (saveMode == FormPowerScreenShot.SaveMode.IMAGE_FILE)
                            {
                                // ビットマップをPNG形式で保存
                                svg_image.Save(file_name, ImageFormat.Png);
                            }
                            else
                            {
                                // ビットマップをクリップボードに設定
                                Clipboard.SetImage(svg_image);
                            }
                        }
                        break;

                    case FormPowerScreenShot.SaveMode.EMF_FILE:
                    case FormPowerScreenShot.SaveMode.EMF_CLIPBOARD:
                        // 拡張メタファイル形式で保存

                        // 外形サイズのビットマップ生成
                        Size size2 = this.hvcVectorControl.Size;
                        // EMF_FILE passes both the control and the rendered bitmap to SaveEmf.
                        // EMF_CLIPBOARD places the same bitmap on the clipboard as an image.
                        using (Bitmap svg_image = new Bitmap(size2.Width, size2.Height))
                        {
                            // ビットマップに描画する
                            this.hvcVectorControl.DrawToBitmap(svg_image, new Rectangle(0, 0, size2.Width, size2.Height));

                            if (saveMode == FormPowerScreenShot.SaveMode.EMF_FILE)
                            {
                                // 拡張メタファイル形式で保存
                                FormPowerScreenShot.SaveEmf(this.hvcVectorControl, svg_image, file_name);
                            }
                            else
                            {
                                // ビットマップをクリップボードに設定
                                Clipboard.SetImage(svg_image);
                            }
                        }
                        break;

                    default:
                        return false;
                }
            }
            catch (Exception ex)
            {
                MsgBox.Warning(MessageBoxButtons.OK, Resources.TS_MSG_WARN_EXCEPTION, ex.Message);
                return false;
            }
            return true;

        }

        #region 自動生成

        /// <summary>
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        private System.Windows.Forms.Button btnScreenShot;
        private PW336XVectorControl hvcVectorControl;
        /// <summary>
        /// Items are AVG, MAX and MIN at indexes 0, 1 and 2; UpdateVectorData casts that index to
        /// DataMode.
        /// </summary>
        private System.Windows.Forms.ComboBox cmbData;
        private System.Windows.Forms.Label label1;

        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormPW336XVector));
            this.btnScreenShot = new System.Windows.Forms.Button();
            this.hvcVectorControl = new BRILAVEL.GENNECT.One.TimeSeries.View.PW336XVectorControl();
            this.cmbData = new System.Windows.Forms.ComboBox();
            this.label1 = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // btnScreenShot
            // 
            this.btnScreenShot.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnScreenShot.Location = new System.Drawing.Point(295, 410);
            this.btnScreenShot.Name = "btnScreenShot";
            this.btnScreenShot.Size = new System.Drawing.Size(138, 23);
            this.btnScreenShot.TabIndex = 0;
            this.btnScreenShot.Text = "Take Screenshot";
            this.btnScreenShot.UseVisualStyleBackColor = true;
            // 
            // hvcVectorControl
            // 
            this.hvcVectorControl.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.hvcVectorControl.Location = new System.Drawing.Point(12, 12);
            this.hvcVectorControl.Name = "hvcVectorControl";
            this.hvcVectorControl.Size = new System.Drawing.Size(421, 388);
            this.hvcVectorControl.TabIndex = 1;
            this.hvcVectorControl.UnitString = "";
            // 
            // cmbData
            // 
            this.cmbData.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.cmbData.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbData.FormattingEnabled = true;
            this.cmbData.Items.AddRange(new object[] {
            "AVG",
            "MAX",
            "MIN"});
            this.cmbData.Location = new System.Drawing.Point(121, 412);
            this.cmbData.Name = "cmbData";
            this.cmbData.Size = new System.Drawing.Size(138, 20);
            this.cmbData.TabIndex = 9;
            // 
            // label1
            // 
            this.label1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.label1.AutoSize = true;
            this.label1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.label1.Location = new System.Drawing.Point(12, 415);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(103, 12);
            this.label1.TabIndex = 10;
            this.label1.Text = "AVG/MAX/MIN";
            // 
            // FormPW336XVector
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(442, 441);
            this.Controls.Add(this.cmbData);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.btnScreenShot);
            this.Controls.Add(this.hvcVectorControl);
            this.Name = "FormPW336XVector";
            this.Text = "Vector";
            this.Load += new System.EventHandler(this.FormPW336XVector_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion

        #endregion
    }
}
