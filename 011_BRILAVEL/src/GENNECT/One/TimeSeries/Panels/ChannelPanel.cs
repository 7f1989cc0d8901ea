/*
 * A WinForms user control that draws one channel's row: a selection switch, the channel name with
 * edit and settings buttons, a color swatch, and a value read for the cursor position. Tag must
 * hold a Dictionary with an int "wave_no" and a string "id". Every lookup resolves the channel
 * through WaveViewerModel with those keys, so the panel keeps its state in the shared model rather
 * than in its own fields. Resize splits the client area into the mPartsBox rectangles, which
 * Paint, Click and MouseMove use for drawing and hit tests. Clicks change the model in place and
 * raise ChannelEvent so listeners can react. SetCursorValue stores a value and UpdateCursorValue
 * repaints it.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.Gui.Winforms;
using BRILAVEL.GENNECT.One.TimeSeries.View;
using System.Collections.Generic;
using System.Globalization;

namespace BRILAVEL.GENNECT.One.TimeSeries.Panels
{
    /********************************************************/
    /// <summary>
    /// チャンネルパネル
    /// </summary>
    /// <remarks></remarks>
    public class ChannelPanel : UserControl
    {
        //---------------------------------------------
        #region 定数・イベント・クラス変数
        /********************************************************/
        /// <summary>
        /// 矩形タイプ
        /// </summary>
        /// <remarks></remarks>
        private enum RECT_TYPE
        {
            /// <summary>
            /// Each member's number is its index into mPartsBox. FindType and the click handler
            /// test the boxes in this order, and FindType returns the first box that contains the
            /// point.
            /// </summary>
            SWITCH,
            CAPTION,
            CAPTION_EDIT,
            CAPTION_SET,
            COLOR,
            VALUE,
            /// <summary>
            /// MAX is never a box. It sizes mPartsBox to six entries, FindType returns it as the
            /// "no part" value, and mToolTipType holds it while no tooltip is tracked.
            /// </summary>
            MAX
        };

        /********************************************************/
        /// <summary>
        /// 矩形タイプ
        /// </summary>
        /// <remarks></remarks>
        private RECT_TYPE mToolTipType = RECT_TYPE.MAX;

        /********************************************************/
        /// <summary>
        /// ツール
        /// </summary>
        /// <remarks></remarks>
        private ToolTip mToolTip = new ToolTip();

        /********************************************************/
        /// <summary>
        /// キャプチャの編集
        /// </summary>
        /// <remarks></remarks>
        private TextBox mEditCaption;

        /********************************************************/
        /// <summary>
        /// パーツボックス
        /// </summary>
        /// <remarks></remarks>
        private Rectangle[] mPartsBox = new Rectangle[(int)RECT_TYPE.MAX];

        /********************************************************/
        /// <summary>
        /// 値表示用フォント
        /// </summary>
        /// <remarks></remarks>
        private Font valueFont;

        /********************************************************/
        /// <summary>
        /// 値が有効かどうか
        /// </summary>
        /// <remarks></remarks>
        private bool validateValue = true;

        #endregion
        //---------------------------------------------
        #region プロパティ

        /********************************************************/
        /// <summary>
        /// チャンネルの表示
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        /// <remarks></remarks>
        public bool ChannelVisible
        {
            get
            {
                // Looked up through Tag on each read and never cached, so the value follows later
                // changes to the model's channel object.
                LayoutMeta.WaveObject.ChannelDataObject.ChannelObject obj = GetChannelObject();
                return obj.Visible;
            }
        }

        /********************************************************/
        /// <summary>
        /// チャンネルの選択
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        /// <remarks></remarks>
        public bool ChannelSelect
        {
            get
            {
                // Reads the same model object as DrawPanels, which uses Selected to pick the
                // switch image and the text brush.
                LayoutMeta.WaveObject.ChannelDataObject.ChannelObject obj = GetChannelObject();
                return obj.Selected;
            }
        }

        #endregion
        //---------------------------------------------
        #region イベント関数
        /********************************************************/
        /// <summary>
        /// チャンネル関連のイベント
        /// </summary>
        /// <remarks></remarks>
        public event ChannelEventHandler ChannelEvent;

        /********************************************************/
        /// <summary>
        /// チャンネル関連のイベント
        /// </summary>
        /// <param name="args">イベント引数</param>
        /// <remarks></remarks>
        protected virtual void OnChannelEvent(ChannelEventArgs args)
        {
            // Nothing is raised while no handler is attached.
            if (ChannelEvent != null)
            {
                ChannelEvent(this, args);
            }
        }
        #endregion
        //---------------------------------------------
        #region コンストラクタ

        /********************************************************/
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <remarks></remarks>
        public ChannelPanel()
        {
            // InitializeComponent must run first because it assigns the panel's Font, which
            // InitializeData copies into valueFont.
            InitializeComponent();
            InitializeData();
        }

        /********************************************************/
        /// <summary>
        /// 値の取得
        /// </summary>
        /// <param name="cursorValue"></param>
        /// <remarks></remarks>
        public void SetCursorValue(double cursorValue)
        {
            //---- ログメタ生成
            int wave_no = (int)((Dictionary<string, object>)Tag)["wave_no"];
            string id = (string)((Dictionary<string, object>)Tag)["id"];
            CommandArg cmd = CommandArg.GetInstance();

            // There are two sources for the value. In LOGGING_LOADER mode with auto update on for
            // this wave, the last logged sample of the matching channel metadata is used and
            // cursorValue is ignored; validateValue is left as it was.
            if (cmd.CommandMode == CommandMode.LOGGING_LOADER)
            {
                WaveViewerModel instance = WaveViewerModel.GetInstance();
                if (instance.WaveViewerPlotModels[wave_no].IsLoggingAutoUpdate)
                {
                    ChannelMetaData lastData = instance.ChannelStructure.ChannelMetaData.Find(x => x._Id == id);
                    if (lastData != null)
                    {
                        // ENVELOPE builds a pair from one sample and 80 percent of that sample,
                        // ordered with Max/Min so negatives also work: 10 gives max 10 and min 8,
                        // while -10 gives max -8 and min -10.
                        if (lastData._Data._Direct._DataMode == "ENVELOPE")
                        {
                            double md = lastData.LoggingValue * 0.8;
                            this.traceValue_Max = Math.Max(lastData.LoggingValue, md);
                            this.traceValue_Min = Math.Min(lastData.LoggingValue, md);
                        }
                        else
                        {
                            this.traceValue = lastData.LoggingValue;
                        }
                        // Returning here skips the cursor lookup. When no metadata has this id, or
                        // auto update is off, control falls through to the cursor lookup.
                        return;
                    }
                }
            }

            var strPlotType = WaveViewerModel.GetInstance().GetAxisXValue_PlotType(wave_no, id);
            // Area plot types keep a max/min pair, with a last argument of 0 for max and 1 for
            // min. Both calls write validateValue, so the flag from the min call is the one kept.
            if (strPlotType == "LINE_AREA" || strPlotType == "STEP_AREA_LOG" || strPlotType == "STEP_AREA_ANA")
            {
                this.traceValue_Max = WaveViewerModel.GetInstance().GetAxisXValue_MaxMin(wave_no, id, cursorValue, out this.validateValue, 0);
                this.traceValue_Min = WaveViewerModel.GetInstance().GetAxisXValue_MaxMin(wave_no, id, cursorValue, out this.validateValue, 1);
            }
            else
            {
                // Other plot types keep one value, and traceValue_Max and traceValue_Min keep
                // whatever they held before.
                this.traceValue = WaveViewerModel.GetInstance().GetAxisXValue(wave_no, id, cursorValue, out this.validateValue);
            }
        }// SetCursorValue

        /// <summary>
        /// NaN marks "nothing to show": DrawPanels skips the value text while the field it needs is
        /// NaN. Which of the three fields it reads depends on the plot type at paint time, not on
        /// which one was last set.
        /// </summary>
        private double traceValue = double.NaN;
        private double traceValue_Max = double.NaN;
        private double traceValue_Min = double.NaN;

        /********************************************************/
        /// <summary>
        /// カーソルの値更新
        /// </summary>
        /// <remarks></remarks>
        public void UpdateCursorValue()
        {
            // Only the VALUE box is invalidated. The value must already have been stored by
            // SetCursorValue, and the text is redrawn in the next Paint.
            Invalidate(this.mPartsBox[(int)RECT_TYPE.VALUE]);
        }// UpdateCursorValue

        /********************************************************/
        /// <summary>
        /// 指定した名前に一致するかどうか
        /// </summary>
        /// <param name="find_item">検索ワード</param>
        /// <returns>一致するかどうか</returns>
        /// <remarks></remarks>
        public bool IsFindItem(string find_item)
        {
            // IndexOf(string) is a case-sensitive, culture-sensitive substring search. An empty
            // find_item returns 0 and so matches every channel.
            if (GetChannelObject().MetaInfo.ChannelName.IndexOf(find_item) < 0)
            {
                return false;
            }

            return true;
        }// IsFindItem

        #endregion
        //---------------------------------------------
        #region 非公開関数

        /********************************************************/
        /// <summary>
        /// データ初期化
        /// </summary>
        /// <remarks></remarks>
        private void InitializeData()
        {
            // The copy is passed through GuiUtility.GetGuiUnitFont. Later code uses only the
            // family of valueFont, because the value text is drawn at 12 points bold.
            this.valueFont = new Font(this.Font.FontFamily, this.Font.Size, this.Font.Style, this.Font.Unit);
            this.valueFont = GuiUtility.GetGuiUnitFont(this.valueFont);
        }// InitializeData

        /********************************************************/
        /// <summary>
        /// 当たり判定のリストを取得
        /// </summary>
        /// <param name="pt">座標</param>
        /// <returns>分類</returns>
        /// <remarks></remarks>
        private RECT_TYPE FindType(Point pt)
        {
            // Until the first Resize fills mPartsBox, every box is an empty rectangle, so Contains
            // is false for all of them and MAX is returned.
            for (int i = 0; i < this.mPartsBox.Length; ++i)
            {
                Rectangle rc = this.mPartsBox[i];
                if (rc.Contains(pt))
                {
                    return (RECT_TYPE)i;
                }
            }

            return RECT_TYPE.MAX;
        }// FindType

        /********************************************************/
        /// <summary>
        /// パーツボックスの作成
        /// </summary>
        /// <param name="client">クライアント領域</param>
        /// <remarks></remarks>
        private void CraetePartsBox(Rectangle client)
        {
            // The client is split into two rows of height Height/2. For a 190x46 client, size is
            // 23. The top row holds SWITCH at x 0-23, CAPTION at 23-144, CAPTION_EDIT at 144-166
            // and CAPTION_SET at 166-189. The bottom row starts at y 23 and holds COLOR at 0-23
            // and VALUE at 23-189.
            int top = client.Top;
            int middle = client.Top + (client.Height / 2);
            int size = client.Height / 2;

            this.mPartsBox[(int)RECT_TYPE.SWITCH] = new Rectangle(client.Left, top, size, size);
            // CAPTION takes the width left after three square boxes. When Width is less than three
            // times size, this width is zero or negative and the caption box contains no point.
            this.mPartsBox[(int)RECT_TYPE.CAPTION] = new Rectangle(client.Left + size, top, client.Width - (size * 3), size);
            // The width size - 1 pulls CAPTION_SET one pixel left, so its right edge lands on
            // Width - 1 (166 + 23 = 189 for a 190 client). That is the last column the
            // DrawRectangle outline can reach inside the client.
            this.mPartsBox[(int)RECT_TYPE.CAPTION_EDIT] = new Rectangle(this.mPartsBox[(int)RECT_TYPE.CAPTION].Right, top, size - 1, size);
            this.mPartsBox[(int)RECT_TYPE.CAPTION_SET] = new Rectangle(this.mPartsBox[(int)RECT_TYPE.CAPTION_EDIT].Right, top, size, size);
            this.mPartsBox[(int)RECT_TYPE.COLOR] = new Rectangle(client.Left, middle, size, size - 1);
            // The minus ones on COLOR and VALUE do the same for the right and bottom edges.
            // DrawRectangle covers Width + 1 by Height + 1 pixels, so 23 + 22 = 45 is the last row
            // of a 46-pixel client.
            this.mPartsBox[(int)RECT_TYPE.VALUE] = new Rectangle(this.mPartsBox[(int)RECT_TYPE.COLOR].Right, middle, client.Width - size - 1, size - 1);
        }// CraetePartsBox

        /********************************************************/
        /// <summary>
        /// パーツの描画
        /// </summary>
        /// <param name="g">グラフィックス</param>
        /// <remarks></remarks>
        private void DrawPanels(Graphics g)
        {
            Image img;
            Rectangle rc;
            // The channel object is fetched once per paint. Tag must already be set, since every
            // path below depends on it.
            LayoutMeta.WaveObject.ChannelDataObject.ChannelObject obj = GetChannelObject();

            //---- 枠線
            for (int i = 0; i < this.mPartsBox.Length; ++i)
            {
                // Every box gets a gray outline, including CAPTION and VALUE under their text.
                g.DrawRectangle(Pens.Gray, this.mPartsBox[i]);
            }

            //---- スイッチ
            if (obj.Selected)
            {
                img = Resources.CHECK_ABLE;
            }
            else
            {
                img = Resources.CHECK_DISABLE;
            }
            rc = this.mPartsBox[(int)RECT_TYPE.SWITCH];
            // Inflate(-4, -4) trims 4 pixels from each side, so a 23-pixel box shows a 15x15 icon.
            rc.Inflate(-4, -4);
            g.DrawImage(img, rc);

            //---- 名前編集
            img = Resources.NAME_EDIT;
            rc = this.mPartsBox[(int)RECT_TYPE.CAPTION_EDIT];
            rc.Inflate(-4, -4);
            g.DrawImage(img, rc);

            //---- 設定
            img = Resources.SETTING;
            rc = this.mPartsBox[(int)RECT_TYPE.CAPTION_SET];
            rc.Inflate(-4, -4);
            g.DrawImage(img, rc);

            //---- 色
            rc = this.mPartsBox[(int)RECT_TYPE.COLOR];
            rc.Inflate(-4, -4);
            // ChannelColor is an RGB hex string, and alpha is forced to 255. Example: "FF8000"
            // parses to 0xFF8000, an opaque orange. A leading '#' is dropped and an empty string
            // gives white; other text that is not hex throws FormatException from Convert.ToInt32.
            Color color = Color.FromArgb(255, Color.FromArgb(string.IsNullOrEmpty(obj.MetaInfo.ChannelColor) ? 0xFFFFFF : Convert.ToInt32(obj.MetaInfo.ChannelColor.TrimStart('#'), 16)));
            g.FillRectangle(new SolidBrush(color), rc);

            //---- 文字色
            Brush text_brush;
            // Selected channels use black text when they are the wave's focus channel and the
            // system control text otherwise; unselected channels are grayed.
            if (obj.Selected)
            {
                if (IsFocus())
                {
                    text_brush = Brushes.Black;
                }
                else
                {
                    text_brush = SystemBrushes.ControlText;
                }
            }
            else
            {
                text_brush = SystemBrushes.GrayText;
            }

            // One format serves both texts: single line, vertically centered, clipped with an
            // ellipsis. The caption stays left-aligned, and the alignment is switched to right for
            // the value below.
            using (StringFormat sf = new StringFormat())
            {
                sf.Alignment = StringAlignment.Near;
                sf.LineAlignment = StringAlignment.Center;
                sf.FormatFlags = StringFormatFlags.NoWrap;
                sf.Trimming = StringTrimming.EllipsisCharacter;

                //---- キャプション
                rc = this.mPartsBox[(int)RECT_TYPE.CAPTION];
                g.DrawString(obj.MetaInfo.ChannelName, this.Font, text_brush, rc, sf);

                //---- 値
                sf.Alignment = StringAlignment.Far;
                // The plot type is read again here, so whether a pair or a single value is shown
                // follows the current type, even if it changed after SetCursorValue.
                int wave_no = (int)((Dictionary<string, object>)Tag)["wave_no"];
                string id = (string)((Dictionary<string, object>)Tag)["id"];
                string strPlotType = WaveViewerModel.GetInstance().GetAxisXValue_PlotType(wave_no, id);
                if (strPlotType == "LINE_AREA" || strPlotType == "STEP_AREA_LOG" || strPlotType == "STEP_AREA_ANA")
                {
                    // Both ends are needed; if either is still NaN, nothing is drawn in the VALUE
                    // box.
                    if (!double.IsNaN(this.traceValue_Max) && !double.IsNaN(this.traceValue_Min))
                    {
                        // Both ends are formatted by the model and joined as "max , min".
                        string value_text = WaveViewerModel.GetInstance().GetTraceValue(wave_no, id, this.traceValue_Max, true);
                        value_text += " , ";
                        value_text += WaveViewerModel.GetInstance().GetTraceValue(wave_no, id, this.traceValue_Min, true);
                        // A value from a failed lookup is still shown, wrapped in square brackets.
                        if (!this.validateValue)
                        {
                            value_text = string.Format("[{0}]", value_text);
                        }
                        Font font = new Font(this.valueFont.FontFamily, 12f, FontStyle.Bold);
                        // The "BAR" check runs after bracketing, so only an unbracketed "BAR" is
                        // replaced by "----".
                        g.DrawString(value_text == "BAR" ? "----" : value_text, font, text_brush, this.mPartsBox[(int)RECT_TYPE.VALUE], sf);
                    }
                }
                else if (!double.IsNaN(this.traceValue))
                {
                    // Single-value path, with the same bracket and "BAR" rules as the pair above.
                    string value_text = WaveViewerModel.GetInstance().GetTraceValue(wave_no, id, this.traceValue, true);
                    if (!this.validateValue)
                    {
                        value_text = string.Format("[{0}]", value_text);
                    }
                    Font font = new Font(this.valueFont.FontFamily, 12f, FontStyle.Bold);
                    g.DrawString(value_text == "BAR" ? "----" : value_text, font, text_brush, this.mPartsBox[(int)RECT_TYPE.VALUE], sf);
                }
            }
        }// DrawPanels
        #endregion
        //---------------------------------------------
        #region イベント関数

        /********************************************************/
        /// <summary>
        /// ペイントイベント
        /// </summary>
        /// <param name="sender">イベント発生元</param>
        /// <param name="e">イベントデータ</param>
        /// <remarks></remarks>
        private void ChannelPanel_Paint(object sender, PaintEventArgs e)
        {
            Brush b;
            // The focus channel gets a light blue-gray fill and other channels get the system
            // window color.
            if (IsFocus())
            {
                b = new SolidBrush(Color.FromArgb(255, 205, 213, 235));
            }
            else
            {
                b = SystemBrushes.Window;
            }
            e.Graphics.FillRectangle(b, this.ClientRectangle);
            // DrawPanels must run after the fill; otherwise the background would cover the
            // outlines, icons and text.
            DrawPanels(e.Graphics);
        }

        /********************************************************/
        /// <summary>
        /// クリックイベント
        /// </summary>
        /// <param name="sender">イベント発生元</param>
        /// <param name="e">イベントデータ</param>
        /// <remarks></remarks>
        private void ChannelPanel_Click(object sender, EventArgs e)
        {
            LayoutMeta.WaveObject.ChannelDataObject.ChannelObject obj = GetChannelObject();
            // Click carries no coordinates, so the pointer position is read at handling time and
            // mapped to client space.
            Point pt = this.PointToClient(Cursor.Position);
            bool focus_set_flg = false;

            //---- フォーカスを当てる
            this.Focus();

            //---- パーツチェック
            for (int i = 0; i < this.mPartsBox.Length; ++i)
            {
                // Each box containing the point is handled, in enum order.
                Rectangle rc = this.mPartsBox[i];
                if (rc.Contains(pt))
                {
                    switch ((RECT_TYPE)i)
                    {
                        case RECT_TYPE.SWITCH:
                            {
                                // Setting the flag keeps a switch click from also raising FOCUS
                                // below. Handlers receive SWITCH with the channel ID.
                                focus_set_flg = true;
                                var args = new ChannelEventArgs()
                                {
                                    Mode = ChannelEventArgs.PROCESS_MODE.SWITCH,
                                    ID = obj.MetaInfo.ChannelID
                                };
                                OnChannelEvent(args);
                            }
                            break;
                        case RECT_TYPE.CAPTION:

                            break;
                        case RECT_TYPE.CAPTION_EDIT:
                            {
                                // すでに編集中の場合
                                if (mEditCaption != null)
                                {
                                    // Only one edit box exists at a time; mEditCaption is cleared
                                    // again in EditCaption_LostFocus.
                                    break;
                                }

                                // キャプションを編集
                                Rectangle text_rc = this.mPartsBox[(int)RECT_TYPE.CAPTION];
                                // The edit box sits 1 pixel inside the caption outline.
                                text_rc.Inflate(-1, -1);

                                mEditCaption = new TextBox();
                                mEditCaption.Font = this.Font;
                                mEditCaption.MaxLength = 512;
                                // The TextBox keeps its own font-based height, so it is centered
                                // vertically: its top is the box top plus half the spare height.
                                mEditCaption.Location = new Point(text_rc.Left, text_rc.Top + ((text_rc.Height - mEditCaption.Height) / 2));
                                mEditCaption.Parent = this;
                                mEditCaption.Size = text_rc.Size;
                                mEditCaption.Text = obj.MetaInfo.ChannelName;
                                mEditCaption.Show();
                                mEditCaption.Focus();
                                // These handlers end the edit: KeyDown reacts to Return or Escape,
                                // and LostFocus tears the box down.
                                mEditCaption.LostFocus += new EventHandler(EditCaption_LostFocus);
                                mEditCaption.KeyDown += new KeyEventHandler(EditCaption_KeyDown);
                            }
                            break;
                        case RECT_TYPE.CAPTION_SET:
                            // The settings dialog receives the repository metadata whose _Id
                            // equals this channel's ID, together with the layout's MetaInfo.
                            using (FormChannelSet frmSet = new FormChannelSet(
                                WaveViewerModel.GetInstance().ChannelRepositorys.Channels.Find(aa =>
                                {
                                    return aa.Meta._Id == obj.MetaInfo.ChannelID;
                                }).Meta, obj.MetaInfo))
                            {
                                if (frmSet.ShowDialog() == DialogResult.OK)
                                {
                                    // Here the wave comes from CurrentWaveNo, not from Tag, so the
                                    // axis refresh below applies to the model's current wave.
                                    int wave_no = WaveViewerModel.GetInstance().CurrentWaveNo;
                                    WaveViewerModel wvm_instance = WaveViewerModel.GetInstance();
                                    // On OK, the five settings are copied into MetaInfo, listeners
                                    // get UNIT_EDIT, and then the value box is repainted.
                                    obj.MetaInfo.Unit = frmSet.Unit;
                                    obj.MetaInfo.AuxUnit = frmSet.AuxUnit;
                                    obj.MetaInfo.DisplayType = frmSet.DigitMode;
                                    obj.MetaInfo.Resolution = frmSet.Resolution;
                                    obj.MetaInfo.DecimalPlaceNumber = frmSet.DecimalPlaceNumber;
                                    var args = new ChannelEventArgs()
                                    {
                                        Mode = ChannelEventArgs.PROCESS_MODE.UNIT_EDIT,
                                        ID = obj.MetaInfo.ChannelID
                                    };
                                    OnChannelEvent(args);
                                    UpdateCursorValue();

                                    // Windows登録の設定(縦軸範囲・詳細分類)変更フラグがtrueの場合
                                    if (frmSet.IsNeedInitY == true)
                                    {
                                        // When the form reports IsNeedInitY, the wave's Y axes are
                                        // rebuilt in this order: default visibility from the
                                        // layout, series and cursor axis keys, axis events, reset,
                                        // range for this channel, full axis reset, and finally a
                                        // plot redraw.
                                        LayoutMeta.WaveObject wave_metadata = wvm_instance.LayoutMeta.Wave[wave_no];
                                        wvm_instance.WaveViewerPlotModels[wave_no].AxisDataManagerY.UpdateAxisDefaultVisibility(wave_metadata);
                                        wvm_instance.WaveViewerPlotModels[wave_no].UpdateSeriesYAxisKey();
                                        wvm_instance.WaveViewerPlotModels[wave_no].UpdateHorizontalCursorAnnotationYAxisKey();
                                        wvm_instance.WaveViewerPlotModels[wave_no].SubscribeAxisEventY();
                                        wvm_instance.WaveViewerPlotModels[wave_no].ResetYAxis();
                                        wvm_instance.WaveViewerPlotModels[wave_no].InitYAxisLowerUpper(obj.MetaInfo.ChannelID);
                                        wvm_instance.WaveViewerPlotModels[wave_no].ResetAxis(false, true, "");
                                        wvm_instance.WaveViewerPlotModels[wave_no].PlotModel.InvalidatePlot(true);
                                    }
                                }
                            }
                            break;
                        case RECT_TYPE.COLOR:
                            using (ColorDialogEx cd = new ColorDialogEx())
                            {
                                // The dialog starts on the current color, parsed the same way as
                                // in DrawPanels.
                                cd.Color = System.Drawing.Color.FromArgb(255, Color.FromArgb(string.IsNullOrEmpty(obj.MetaInfo.ChannelColor) ? 0xFFFFFF : Convert.ToInt32(obj.MetaInfo.ChannelColor.TrimStart('#'), 16)));
                                DialogResult res = cd.ShowDialog();
                                if (res == DialogResult.OK)
                                {
                                    // The alpha byte is masked off and the rest is written as six
                                    // upper-case hex digits without '#'. For example, ARGB
                                    // 0xFF0080FF becomes "0080FF".
                                    int color = cd.Color.ToArgb() & 0x00FFFFFF;
                                    obj.MetaInfo.ChannelColor = color.ToString("X6", CultureInfo.InvariantCulture);
                                    // Only the color swatch is repainted here; COLOR_EDIT lets
                                    // listeners update other views.
                                    this.Invalidate(this.mPartsBox[(int)RECT_TYPE.COLOR]);
                                    var args = new ChannelEventArgs()
                                    {
                                        Mode = ChannelEventArgs.PROCESS_MODE.COLOR_EDIT,
                                        ID = obj.MetaInfo.ChannelID
                                    };
                                    OnChannelEvent(args);
                                }
                            }
                            break;
                        case RECT_TYPE.VALUE:
                            break;
                    }
                }
            }

            //---- 選択イベント
            if (!focus_set_flg)
            {
                // Unless the switch was clicked, any click on a selected channel ends by raising
                // FOCUS, including clicks that opened an edit box or dialog above.
                if (obj.Selected == true)
                {
                    var args = new ChannelEventArgs()
                    {
                        Mode = ChannelEventArgs.PROCESS_MODE.FOCUS,
                        ID = obj.MetaInfo.ChannelID
                    };
                    OnChannelEvent(args);
                }
            }
        }

        /// <summary>
        /// 入力イベント
        /// </summary>
        /// <param name="sender">イベント発生元</param>
        /// <param name="e">イベントデータ</param>
        /// <remarks></remarks>
        private void EditCaption_KeyDown(object sender, KeyEventArgs e)
        {
            // Return commits and Escape cancels, and both then request focus for the panel. Other
            // keys pass through to the TextBox.
            if (e.KeyCode == Keys.Return || e.KeyCode == Keys.Escape)
            {
                if (e.KeyCode == Keys.Return)
                {
                    int wave_no = (int)((Dictionary<string, object>)Tag)["wave_no"];
                    string id = (string)((Dictionary<string, object>)Tag)["id"];
                    LayoutMeta.WaveObject.ChannelDataObject.ChannelObject obj =
                        WaveViewerModel.GetInstance()
                        .GetChannelObject(wave_no, id, false);
                    // The text is read before any focus change, while mEditCaption still exists.
                    string edit_message = mEditCaption.Text;

                    // An empty entry restores the repository's default name, or string.Empty when
                    // the repository has no entry for this id.
                    if (edit_message == string.Empty)
                    {
                        obj.MetaInfo.ChannelName = this.GetDefaultChannel();
                        var args = new ChannelEventArgs()
                        {
                            Mode = ChannelEventArgs.PROCESS_MODE.CAPTION_EDIT,
                            ID = id
                        };
                        OnChannelEvent(args);
                    }
                    else
                    {
                        // Text made only of whitespace is ignored: the name stays the same and no
                        // event is raised.
                        if (!string.IsNullOrWhiteSpace(edit_message))
                        {
                            obj.MetaInfo.ChannelName = edit_message;
                            var args = new ChannelEventArgs()
                            {
                                Mode = ChannelEventArgs.PROCESS_MODE.CAPTION_EDIT,
                                ID = id
                            };
                            OnChannelEvent(args);
                        }
                    }

                    CommandArg cmd = CommandArg.GetInstance();
                    // In LOGGING_LOADER mode, the name, whether changed or not, is also copied to
                    // the repository metadata and to the same id in other waves.
                    if (cmd.CommandMode == CommandMode.LOGGING_LOADER)
                    {
                        var lastData = WaveViewerModel.GetInstance().ChannelRepositorys.Channels.Find(x => x.Meta._Id == obj.MetaInfo.ChannelID);
                        if (lastData != null)
                        {
                            lastData.Meta._Name = obj.MetaInfo.ChannelName;
                        }
                        // The loop starts at wave 1, so wave 0 is never written here. The panel's
                        // own wave is rewritten with the same name when its index is 1 or higher.
                        for (int paneIndex = 1; paneIndex < WaveViewerModel.GetInstance().LayoutMeta.Wave.Count; paneIndex++)
                        {
                            WaveViewerModel.GetInstance().GetChannelObject(paneIndex, id, false).MetaInfo.ChannelName = obj.MetaInfo.ChannelName;
                        }
                    }
                }
                // The edit box is not removed here; that happens in EditCaption_LostFocus.
                this.Focus();
            }
        }

        /// <summary>
        /// フォーカス消失イベント
        /// </summary>
        /// <param name="sender">イベント発生元</param>
        /// <param name="e">イベントデータ</param>
        /// <remarks></remarks>
        private void EditCaption_LostFocus(object sender, EventArgs e)
        {
            // Hide, Dispose, then null; the null lets a later CAPTION_EDIT click create a new box.
            mEditCaption.Hide();
            mEditCaption.Dispose();
            mEditCaption = null;
        }

        /// <summary>
        /// サイズ変更イベント
        /// </summary>
        /// <param name="sender">イベント発生元</param>
        /// <param name="e">イベントデータ</param>
        /// <remarks></remarks>
        private void ChannelPanel_Resize(object sender, EventArgs e)
        {
            // Every hit test and drawing step uses mPartsBox, so it is rebuilt from the client
            // rectangle on each size change.
            CraetePartsBox(this.ClientRectangle);
        }

        /// <summary>
        /// マウス移動イベント
        /// </summary>
        /// <param name="sender">イベント発生元</param>
        /// <param name="e">イベントデータ</param>
        /// <remarks></remarks>
        private void ChannelPanel_MouseMove(object sender, MouseEventArgs e)
        {
            var type = FindType(e.Location);
            // mToolTipType remembers the part under the pointer so the tip is not shown again on
            // every move within the caption.
            if (type == RECT_TYPE.CAPTION)
            {
                if (mToolTipType != type)
                {
                    LayoutMeta.WaveObject.ChannelDataObject.ChannelObject obj = GetChannelObject();
                    mToolTipType = type;
                    // The full channel name is shown 10 pixels to the right of the pointer for
                    // 3000 ms.
                    mToolTip.Show(obj.MetaInfo.ChannelName, this, e.Location.X + 10, e.Location.Y, 3000);
                }
            }
            else if (mToolTipType == RECT_TYPE.CAPTION)
            {
                // Leaving the caption hides the tip and stores the new part, so re-entering the
                // caption shows the tip again.
                mToolTip.Hide(this);
                mToolTipType = type;
            }
        }

        /// <summary>
        /// マウスリーブイベント
        /// </summary>
        /// <param name="sender">イベント発生元</param>
        /// <param name="e">イベントデータ</param>
        /// <remarks></remarks>
        private void ChannelPanel_MouseLeave(object sender, EventArgs e)
        {
            // MouseLeave also fires while the pointer is still in the client area, for example
            // over the edit TextBox. In that case the tip is hidden but mToolTipType stays
            // CAPTION.
            if (this.ClientRectangle.Contains(this.PointToClient(MousePosition)))
            {
                if (mToolTipType == RECT_TYPE.CAPTION)
                {
                    mToolTip.Hide(this);
                }
            }
            else
            {
                mToolTip.Hide(this);
                // Resetting to MAX lets the next entry into the caption show the tooltip.
                mToolTipType = RECT_TYPE.MAX;
            }
        }

        /// <summary>
        /// チャンネルオブジェクトを取得
        /// </summary>
        /// <returns>チャンネルオブジェクト</returns>
        /// <remarks></remarks>
        private LayoutMeta.WaveObject.ChannelDataObject.ChannelObject GetChannelObject()
        {
            // This rule holds for every Tag reader: Tag must be a Dictionary<string, object> with
            // an int under "wave_no" and a string under "id"; otherwise the casts or the indexer
            // throw.
            int wave_no = (int)((Dictionary<string, object>)Tag)["wave_no"];
            string id = (string)((Dictionary<string, object>)Tag)["id"];
            return WaveViewerModel.GetInstance().GetChannelObject(wave_no, id, false);
        }

        /// <summary>
        /// フォーカスの有無を取得
        /// </summary>
        /// <returns>フォーカス設定の有無</returns>
        /// <remarks></remarks>
        private bool IsFocus()
        {
            int wave_no = (int)((Dictionary<string, object>)Tag)["wave_no"];
            string id = (string)((Dictionary<string, object>)Tag)["id"];
            // The panel counts as focused when the wave's FocusChannel equals this id, not when it
            // holds keyboard focus.
            return WaveViewerModel.GetInstance().LayoutMeta.Wave[wave_no].ChannelData.FocusChannel == id;
        }

        private string GetDefaultChannel()
        {
            int wave_no = (int)((Dictionary<string, object>)Tag)["wave_no"];
            string id = (string)((Dictionary<string, object>)Tag)["id"];
            // Returns the repository's _DefaultName for this id, or string.Empty when no channel
            // matches.
            ChannelTimeSeriesExperiment targetData = WaveViewerModel.GetInstance().ChannelRepositorys.Channels.Find(x => x.Meta._Id == id);
            if (targetData == null)
            {
                return string.Empty;
            }
            else
            {
                return targetData.Meta._DefaultName;
            }
        }

        #endregion
        //---------------------------------------------
        #region コンポーネント デザイナで生成されたコード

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
            // InitializeComponent never creates components, so only the base disposal runs here.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// コンポーネント初期化
        /// </summary>
        /// <remarks></remarks>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // ChannelPanel
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.Name = "ChannelPanel";
            this.Size = new System.Drawing.Size(190, 46);
            this.Click += new System.EventHandler(this.ChannelPanel_Click);
            this.Paint += new System.Windows.Forms.PaintEventHandler(this.ChannelPanel_Paint);
            this.MouseLeave += new System.EventHandler(this.ChannelPanel_MouseLeave);
            this.MouseMove += new System.Windows.Forms.MouseEventHandler(this.ChannelPanel_MouseMove);
            this.Resize += new System.EventHandler(this.ChannelPanel_Resize);
            this.ResumeLayout(false);

        }

        #endregion
    }
}
