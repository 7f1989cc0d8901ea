/*
 * Shows the channels of one ModelSerial as grid rows, each with a hidden id, a check box, a colour
 * swatch, the name and a settings button, for one wave number in the shared WaveViewerModel. The
 * constructor stores the wave number and channel ids, builds ChannelAxisDataList from the model's
 * channel metadata and Y-axis data, fills the grid from that list and only then hooks the grid
 * events. A click can toggle a check box, open a colour dialog that writes the new colour into the
 * model, or open the axis settings form. Each of these is reported through ChannelEvent, and
 * events from the settings form are forwarded there as well. Callers push check and focus state
 * back in through the Update methods, which change both the list and the grid.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows;
using System.Windows.Forms;
using System.Text.RegularExpressions;
using System.Globalization;

using BRILAVEL.GENNECT.One.Gui.Winforms;
using BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.View;

namespace BRILAVEL.GENNECT.One.TimeSeries.Panels
{
    /// <summary>
    /// チャンネルY軸
    /// </summary>
    public partial class ChannelAxisPanel : UserControl
    {
        #region クラス構造

        /// <summary>
        /// チャンネルY軸のData構造
        /// </summary>
        public class ChannelAxisData
        {
            /// <summary>
            /// フォーカスされているかどうか。
            /// </summary>
            public bool IsFocused { get; set; } = false;

            /// <summary>
            /// チェック状態
            /// </summary>
            public bool IsChecked { get; set; } = false;

            /// <summary>
            /// データＩＤ
            /// </summary>
            public string Id { get; set; } = string.Empty;

            /// <summary>
            /// 名称
            /// </summary>
            public string Name { get; set; } = string.Empty;

            /// <summary>
            /// 色
            /// </summary>
            public string Color { get; set; } = string.Empty;

        }
        #endregion

        /// <summary>
        /// 波形番号
        /// </summary>
        public int WaveNo { get; set; }

        /// <summary>
        /// 派生イベント用
        /// </summary>
        public event ChannelEventHandler ChannelEvent;

        /// <summary>
        /// モデル＋シリアル
        /// </summary>
        public string ModelSerial { get; set; } = string.Empty;

        /// <summary>
        /// CHのリスト
        /// </summary>
        public List<string> ChannelIds {get;set;} = new List<string>();

        /// <summary>
        /// チャンネルY軸のリスト
        /// </summary>
        public List<ChannelAxisData> ChannelAxisDataList{get;set;} = new List<ChannelAxisData>();

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public ChannelAxisPanel(int waveNo,string modelSerial,List<string> channelIds)
        {
            InitializeComponent();
            // The properties must be set before InitDataGridView, because InitChannelAxisDataList
            // reads WaveNo and ChannelIds to decide which rows exist.
            this.WaveNo = waveNo;
            this.ModelSerial = modelSerial;
            this.ChannelIds = channelIds;
            lblTitle.Text = modelSerial;

            InitDataGridView();
            // Handlers are attached only after the rows have been added, so filling the grid can
            // never reach DgvControl_CellValueChanged or raise a ChannelEvent.
            SubscribeDataGridViewEvent();

        }
        /// <summary>
        /// チェック状態更新
        /// </summary>
        /// <param name="checkedStates"></param>
        public void UpdateCheckStateWithoutRaisingEvent(Dictionary<string, bool> checkedStates)
        {
            // Detaching the handler means the values written below do not come back out as
            // SWITCH_CH_YAXIS events. The finally block reattaches it even if a step throws.
            dgvControl.CellValueChanged -= DgvControl_CellValueChanged;

            try
            {
                for (int rowIndex = 0; rowIndex < ChannelAxisDataList.Count; rowIndex++)
                {
                    string id = ChannelAxisDataList[rowIndex].Id;
                    // Ids missing from checkedStates keep their current value, so a caller can
                    // pass only the channels that changed.
                    if (checkedStates.ContainsKey(id))
                    {
                        ChannelAxisDataList[rowIndex].IsChecked = checkedStates[id];
                    }
                }

                for (int rowIndex = 0; rowIndex < dgvControl.Rows.Count; rowIndex++)
                {
                    // Grid rows are matched by the value in their Id cell rather than by index.
                    // This works even if the grid and ChannelAxisDataList differ in length or
                    // order.
                    if (dgvControl.Columns.Contains("Id") && dgvControl.Columns.Contains("IsChecked"))
                    {
                        string checkedStateId = dgvControl["Id", rowIndex].Value as string ?? string.Empty;
                        if (checkedStates.ContainsKey(checkedStateId))
                        {
                            dgvControl["IsChecked", rowIndex].Value = checkedStates[checkedStateId];
                        }
                    }
                }
            }
            finally
            {
                dgvControl.CellValueChanged += DgvControl_CellValueChanged;
            }
        }
        /// <summary>
        /// 設定ボタンの使用可能状態を更新する
        /// </summary>
        /// <param name="isEnabled"></param>
        public void UpdateSettingEnability(bool isEnabled)
        {
            // Returns quietly when the grid or its settings column is missing, for example before
            // InitDataGridView has built the columns.
            if (dgvControl == null || dgvControl.Columns == null || !dgvControl.Columns.Contains("SettingButton"))
            {
                return;
            }

            var column = dgvControl.Columns["SettingButton"] as DataGridViewCustomImageButtonColumn;
            if (column == null)
            {
                return;
            }

            // The column flag is set first, so it is already in place even when there are no rows
            // to give tooltips to.
            column.Enabled = isEnabled;

            if (dgvControl.Rows == null || dgvControl.Rows.Count == 0)
            {
                return;
            }

            for (int rowIndex = 0; rowIndex < dgvControl.Rows.Count; rowIndex++)
            {
                // A disabled button gets a tooltip on every row, and enabling the column clears it
                // again.
                dgvControl["SettingButton", rowIndex].ToolTipText = isEnabled ? string.Empty : Resources.TS_DESC_TOOLTIP_LOGGING_DISABLED_CONTROL;
            }
        }

        /// <summary>
        /// フォーカス状態更新
        /// </summary>
        /// <param name="focusStates"></param>
        public void UpdateFocusState(Dictionary<string, bool> focusStates)
        {
            // チャンネルAXISリストに反映する
            for (int rowIndex = 0; rowIndex < ChannelAxisDataList.Count; rowIndex++)
            {
                string id = ChannelAxisDataList[rowIndex].Id;
                // Ids not present in focusStates keep their current focus flag.
                if (focusStates.ContainsKey(id))
                {
                    ChannelAxisDataList[rowIndex].IsFocused = focusStates[id];
                }
            }
            
            // 反映後、ＤＧＶ上を更新する
            for (int rowIndex = 0; rowIndex < dgvControl.Rows.Count; rowIndex++)
            {
                if (dgvControl.Columns.Contains("Id") && dgvControl.Columns.Contains("IsChecked"))
                {
                    string ischeckedStateId = dgvControl["Id", rowIndex].Value as string ?? string.Empty;
                    if (focusStates.ContainsKey(ischeckedStateId))
                    {
                        (dgvControl["IsChecked", rowIndex] as DataGridViewCustomCheckBoxCell).Enabled = !focusStates[ischeckedStateId];
                        dgvControl["IsChecked", rowIndex].ToolTipText = focusStates[ischeckedStateId] ? Resources.TS_MSG_INFO_CHANNEL_AXIS_FOCUSED_NOT_MODIFIED : string.Empty;
                    }
                }
            }
        }

        /// <summary>
        /// イベント処理
        /// </summary>
        /// <param name="args"></param>
        protected virtual void OnChannelEvent(ChannelEventArgs args)
        {
            // Every notification from this panel goes through here, with the panel itself as the
            // sender.
            ChannelEvent?.Invoke(this, args);
        }

        #region Event Handler

        /// <summary>
        /// チャンネルＹ軸用ＤＧＶの初期化
        /// </summary>
        private void InitDataGridView()
        {
            // Modelに登録されているChannelIdに従い、リスト初期化
            InitChannelAxisDataList();

            // DoubleBuffered is not public on Control, so EnableDoubleBuffering sets it through
            // reflection.
            EnableDoubleBuffering(dgvControl);

            // Rows and columns are cleared first, so calling this again rebuilds the grid instead
            // of adding a second set of columns.
            dgvControl.Rows.Clear();
            dgvControl.Columns.Clear();

            // Id
            DataGridViewTextBoxColumn columnId = new DataGridViewTextBoxColumn
            {
                Name = "Id",
                Visible = false,
            };

            // チェックボックス
            DataGridViewCustomCheckBoxColumn columnChecked = new DataGridViewCustomCheckBoxColumn
            {
                Name = "IsChecked",
                Visible = true,
                ReadOnly = false,
                CheckBoxVisible = true,
                CheckedImage = Resources.CHECK_ON_ENABLE_LARGE,
                UncheckedImage = Resources.CHECK_OFF_ENABLE_LARGE,
                DisabledCheckedImage = Resources.CHECK_ON_DISABLE_LARGE,
                DisabledUncheckedImage = Resources.CHECK_OFF_DISABLE_LARGE,
                TrueValue = true,
                FalseValue = false,
                AutoSizeMode = DataGridViewAutoSizeColumnMode.None,
                Width = 30,
            };

            // チャンネル色
            DataGridViewImageColumn columnColor = new DataGridViewImageColumn
            {
                Name = "Color",
                Visible = true,
                ReadOnly = true,
                AutoSizeMode = DataGridViewAutoSizeColumnMode.None,
                Width = 40
            };
            // An image column shows a placeholder error image for null values by default. Setting
            // NullValue to null makes a row with no image leave the cell blank.
            columnColor.DefaultCellStyle.NullValue = null;
            columnColor.ImageLayout = DataGridViewImageCellLayout.Stretch;

            // The style is rebuilt from the column's existing values, including the null value set
            // just above, and adds a 2-pixel padding around the stretched swatch.
            columnColor.DefaultCellStyle = new DataGridViewCellStyle
            {
                Alignment = columnColor.DefaultCellStyle.Alignment,
                BackColor = columnColor.DefaultCellStyle.BackColor,
                DataSourceNullValue = columnColor.DefaultCellStyle.DataSourceNullValue,
                Font = columnColor.DefaultCellStyle.Font,
                ForeColor = columnColor.DefaultCellStyle.ForeColor,
                Format = columnColor.DefaultCellStyle.Format,
                FormatProvider = columnColor.DefaultCellStyle.FormatProvider,
                NullValue = columnColor.DefaultCellStyle.NullValue,
                Padding = new Padding(2),
                SelectionBackColor = columnColor.DefaultCellStyle.SelectionBackColor,
                SelectionForeColor = columnColor.DefaultCellStyle.SelectionForeColor
            };

            // 名称
            DataGridViewTextBoxColumn columnName = new DataGridViewTextBoxColumn
            {
                Name = "Name",
                Visible = true,
                ReadOnly = true,
                AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill,
            };

            // 設定ボタン
            DataGridViewCustomImageButtonColumn columnSettingButton = new DataGridViewCustomImageButtonColumn
            {
                Name = "SettingButton",
                Visible = true,
                ReadOnly = false,
                AutoSizeMode = DataGridViewAutoSizeColumnMode.None,
                Width = 50,
                NormalButtonImage = Resources.SETTING,
                DisabledButtonImage = Resources.SETTING_DISABLED,
                HotButtonImage = Resources.SETTING,
                NullButtonImage = Resources.SETTING
            };

            // The order in which the columns are added must match the order of values in the
            // object array passed to Rows.Add below: Id, IsChecked, Color, Name, SettingButton.
            dgvControl.Columns.Add(columnId);
            dgvControl.Columns.Add(columnChecked);
            dgvControl.Columns.Add(columnColor);
            dgvControl.Columns.Add(columnName);
            dgvControl.Columns.Add(columnSettingButton);

            foreach(ChannelAxisData axisData in ChannelAxisDataList)
            {
                int rowIndex = dgvControl.Rows.Add(new object[] { axisData.Id, axisData.IsChecked, GetColorImage(axisData.Color), axisData.Name, string.Empty });
                DataGridViewCustomCheckBoxCell ischeckedCell = dgvControl["IsChecked", rowIndex] as DataGridViewCustomCheckBoxCell;
                // At build time a check box is locked only when its channel is both focused and
                // checked. UpdateFocusState later locks any focused channel, whatever its check
                // state.
                if(axisData.IsFocused && axisData.IsChecked && ischeckedCell != null)
                {
                    ischeckedCell.Enabled = false;
                    ischeckedCell.ToolTipText = Resources.TS_MSG_INFO_CHANNEL_AXIS_FOCUSED_NOT_MODIFIED;
                }
            }

            // The panel is sized to fit every row, so the grid itself never needs to scroll, and
            // ChannelAxisPanels can stack panels by their heights.
            this.Height = GetAdjustedControlHeight();
        }


        private void InitChannelAxisDataList()
        {
            // If the model, the layout for this wave number or its plot model is missing, the
            // method returns before clearing, and the list keeps whatever it held before. For a
            // new panel that means the grid gets no rows.
            WaveViewerModel model = WaveViewerModel.GetInstance();
            if (model == null || model.LayoutMeta == null || model.WaveViewerPlotModels == null ||
                model.LayoutMeta.Wave == null || !model.LayoutMeta.Wave.ContainsKey(WaveNo) || !model.WaveViewerPlotModels.ContainsKey(WaveNo))
            {
                // 処理なし
                return;
            }

            // ChList取得
            LayoutMeta.WaveObject.ChannelDataObject channelData = model.LayoutMeta.Wave[WaveNo].ChannelData;
            // Y軸Data取得
            AxisDataManagerY axisDataManagerY = model.WaveViewerPlotModels[WaveNo].AxisDataManagerY;
            // FocusChannel is read before the null check, through ?., so a missing channelData
            // does not throw here.
            string focusIt = channelData?.FocusChannel;

            if (channelData == null || axisDataManagerY == null)
            {
                return;
            }

            ChannelAxisDataList.Clear();
            // Rows follow the order of ChannelIds. An id is skipped when it has no dictionary
            // entry, no MetaInfo, or no Y-axis data for its ChannelID.
            foreach (string id in ChannelIds)
            {
                if (channelData.ChannelDictionary == null || !channelData.ChannelDictionary.ContainsKey(id))
                {
                    continue;
                }

                LayoutMeta.WaveObject.ChannelDataObject.ChannelObject data = channelData.ChannelDictionary[id];
                if (data == null || data.MetaInfo == null)
                {
                    continue;
                }

                // The Y-axis data is looked up by MetaInfo.ChannelID, while the row keeps the
                // dictionary key as its Id. Events raised from the grid carry one or the other,
                // depending on the handler.
                AxisDataY axisData = axisDataManagerY.GetAxisDataByChannelId(data.MetaInfo.ChannelID);
                if (axisData != null)
                {
                    ChannelAxisPanel.ChannelAxisData channelAxisData = new ChannelAxisData
                    {
                        IsChecked = axisData.IsVisible,
                        IsFocused = axisData.IsContain(focusIt),
                        Id = id,
                        Name = data.MetaInfo.ChannelName,
                        Color = data.MetaInfo.ChannelColor
                    };

                    ChannelAxisDataList.Add(channelAxisData);
                }
            }
        }

        /// <summary>
        /// DGVイベント購読
        /// </summary>
        private void SubscribeDataGridViewEvent()
        {
            
            // CellValueChanged turns check changes into SWITCH_CH_YAXIS events.
            // CurrentCellDirtyStateChanged discards the grid's own check edit. CellClick performs
            // the toggle and the colour edit, and CellContentClick opens the settings form.
            dgvControl.CellValueChanged += DgvControl_CellValueChanged;
            dgvControl.CurrentCellDirtyStateChanged += DgvControl_CurrentCellDirtyStateChanged;
            dgvControl.CellContentClick += DgvControl_CellContentClick;
            dgvControl.CellClick += DgvControl_CellClick;
        }



        /// <summary>
        /// コントロール高さ取得
        /// </summary>
        /// <returns></returns>
        /// <remarks>
        /// 表示タイトル及びDGVの高さを取得、本コントロールの高さとする
        /// </remarks>
        private int GetAdjustedControlHeight()
        {
            // Adds the table margins, the title label with its margins and the grid rows with
            // their margins. With a 33-pixel title, three 21-pixel rows and the zero vertical
            // margins set in the designer, the result is 33 + 63 + 3 = 99.
            int tableHeight = 0;

            tableHeight += tlpControl.Margin.Top;
            tableHeight += tlpControl.Margin.Bottom;

            tableHeight += lblTitle.Height;
            tableHeight += lblTitle.Margin.Top;
            tableHeight += lblTitle.Margin.Bottom;

            // Sums every row's height regardless of state (Mono's GetRowsHeight with no state
            // filter counts no row). Column headers are hidden, so they add nothing.
            tableHeight += dgvControl.Rows.Cast<DataGridViewRow>().Sum(row => row.Height);
            tableHeight += dgvControl.Margin.Top;
            tableHeight += dgvControl.Margin.Bottom;

            // A fixed extra 3 pixels is added on top of the measured parts.
            tableHeight += 3;

            return tableHeight;
        }

        /// <summary>
        /// RGBから 30 * 15 の画像を取得する
        /// </summary> 
        /// <param name="r">R</param>
        /// <param name="g">G</param>
        /// <param name="b">B</param>
        /// <returns>Image</returns>
        private Image GetColorImage(int r, int g, int b)
        {
            // Color.FromArgb with three components gives an opaque colour. Each component must be
            // between 0 and 255.
            Color color = Color.FromArgb(r, g, b);
            return GetColorImage(color);
        }

        /// <summary>
        /// 16進数からImageを取得する
        /// </summary>
        /// <param name="hexColor"></param>
        /// <returns></returns>
        private Image GetColorImage(string hexColor)
        {
            // White is used whenever the string is empty or is not exactly six hex digits after
            // normalisation.
            Color color = Color.White;

            // 新規作成モードの場合はカラー指定が無い場合のチェックを行う。
            if (string.IsNullOrEmpty(hexColor))
            {
                return GetColorImage(color);
            }

            // 0xffffffに合わせる。
            hexColor = hexColor.ToUpperInvariant();
            // Every accepted form is normalised to "0x" plus six upper-case digits. For example,
            // "#ff8000" becomes "#FF8000" and then "0xFF8000", "ff8000" gets the prefix and
            // becomes "0xFF8000", and "0xff8000" becomes "0XFF8000" and then "0xFF8000".
            if (!hexColor.StartsWith("0X") && !hexColor.StartsWith("#"))
            {
                hexColor = "0x" + hexColor;
            }
            hexColor = hexColor.Replace("#", "0x");
            hexColor = hexColor.Replace("0X", "0x");

            string pt = @"^0x[ABCDEF0-9]{6}$";
            Regex regex = new Regex(pt);
            // Any other length or character, such as "#FFF" or a colour name, fails the pattern
            // and falls back to white.
            if (!regex.IsMatch(hexColor))
            {
                return GetColorImage(color);
            }

            color = ColorTranslator.FromHtml(hexColor);

            return GetColorImage(color);
        }

        /// <summary>
        /// Colorから 30 * 15 の画像を取得する
        /// </summary> 
        /// <param name="color">color</param>
        /// <returns>Image</returns>
        private Image GetColorImage(Color color)
        {
            Rectangle rt = new Rectangle(0, 0, 30, 15);
            // The bitmap goes to the caller, which places it in a grid cell. Only the brush and
            // the Graphics are disposed here.
            Bitmap bImg = new Bitmap(rt.Width, rt.Height);
            using (Brush brush = new SolidBrush(color))
            {
                using (Graphics g = Graphics.FromImage(bImg))
                {
                    g.FillRectangle(brush, 0, 0, rt.Width, rt.Height);
                }
            }

            return bImg;
        }

        private void EnableDoubleBuffering(Control control)
        {
            // Setting DoubleBuffered through reflection reaches the non-public property, which
            // lets the grid paint off-screen when it redraws.
            control.GetType().InvokeMember("DoubleBuffered",
                BindingFlags.SetProperty | BindingFlags.Instance | BindingFlags.NonPublic,
                null, control, new object[] { true });
        }

        #endregion



        #region Event

        private void ChannelAxisPanel_Load(object sender, EventArgs e)
        {
            
        }

        /// <summary>
        /// チェック状態が正確に表現できない問題を対応する為の予防策です
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void DgvControl_CurrentCellDirtyStateChanged(object sender, EventArgs e)
        {
            if (!(sender is DataGridView dgv))
            {
                return;
            }

            if (dgv.CurrentCellAddress.X < 0 || dgv.CurrentCellAddress.Y < 0 || dgv.Columns.Count <= dgv.CurrentCellAddress.X)
            {
                return;
            }

            // Any pending edit on the check column is cancelled. The only change to the check
            // value is then the one DgvControl_CellClick writes directly, and that write raises
            // CellValueChanged.
            if (dgv.Columns[dgv.CurrentCellAddress.X].Name == "IsChecked" && dgv.IsCurrentCellDirty)
            {
                dgv.CancelEdit();
            }
        }

        /// <summary>
        /// 値変更時
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void DgvControl_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (!(sender is DataGridView dgv))
            {
                return;
            }

            // Header cells (index -1) and out-of-range indices are ignored.
            if (e.ColumnIndex < 0 || e.RowIndex < 0 || dgv.Columns.Count <= e.ColumnIndex || dgv.Rows.Count <= e.RowIndex)
            {
                return;
            }

            // Only the check column raises an event. Tag carries the new checked state and ID
            // carries the row's Id, which is the key into the channel dictionary.
            if (dgv.Columns[e.ColumnIndex].Name == "IsChecked")
            {
                string id = dgv["Id", e.RowIndex].Value as string ?? string.Empty;
                bool isChecked = (bool)dgv[e.ColumnIndex, e.RowIndex].Value;
                ChannelEventArgs channelEvent = new ChannelEventArgs
                {
                    Mode = ChannelEventArgs.PROCESS_MODE.SWITCH_CH_YAXIS,
                    ID = id,
                    Tag = isChecked
                };
                OnChannelEvent(channelEvent);
            }
        }

        /// <summary>
        /// Cellクリック時
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void DgvControl_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            if (!(sender is DataGridView dgv))
            {
                return;
            }

            if (e.ColumnIndex < 0 || e.RowIndex < 0 || dgv.Columns.Count <= e.ColumnIndex || dgv.Rows.Count <= e.RowIndex)
            {
                return;
            }

            if (dgv.Columns[e.ColumnIndex].Name == "IsChecked")
            {
                // A disabled check cell means a focused channel, so the click is ignored and no
                // value change or event follows.
                if (dgv[e.ColumnIndex, e.RowIndex] is DataGridViewCustomCheckBoxCell checkCell && !checkCell.Enabled)
                {
                    return;
                }
                // Writing the inverted value raises CellValueChanged, and that handler reports the
                // toggle.
                dgv[e.ColumnIndex, e.RowIndex].Value = ! (bool)dgv[e.ColumnIndex, e.RowIndex].Value;
            }
            else if (dgv.Columns[e.ColumnIndex].Name == "Color")
            {   
                // 色変更
                LayoutMeta.WaveObject.ChannelDataObject tmpChannelData = WaveViewerModel.GetInstance().LayoutMeta.Wave[WaveNo].ChannelData;
                string id = dgv["Id", e.RowIndex].Value as string ?? string.Empty;
                // The row's Id is used as the key into the layout's channel dictionary, the same
                // key InitChannelAxisDataList used to create the row.
                LayoutMeta.WaveObject.ChannelDataObject.ChannelObject osci = tmpChannelData.ChannelDictionary[id];
                using(ColorDialogEx colorDialog = new ColorDialogEx())
                {
                    // ChannelColor is parsed as hex digits with any '#' removed (empty gives white),
                    // and alpha is forced to 255 so the dialog shows an opaque colour.
                    string channelColor = (osci.MetaInfo.ChannelColor ?? string.Empty).TrimStart('#');
                    colorDialog.Color = Color.FromArgb(255, Color.FromArgb(string.IsNullOrEmpty(channelColor) ? 0xFFFFFF : Convert.ToInt32(channelColor, 16)));
                    // Cancelling the dialog leaves the model, the swatch and the listeners
                    // unchanged.
                    if (colorDialog.ShowDialog() != DialogResult.OK)
                    {
                        return;
                    }

                    // The mask keeps only the RGB bits and drops alpha. For example, an opaque
                    // orange 0xFFFF8000 becomes 0xFF8000, which is stored as "FF8000" with no
                    // prefix, a form GetColorImage(string) accepts.
                    int color = colorDialog.Color.ToArgb() & 0xFFFFFF;   // 波形（Chごと）に設定した。
                    osci.MetaInfo.ChannelColor = color.ToString("X6", CultureInfo.InvariantCulture);   // 16進数文字列に変換して保存。(チャンネル毎に設定されます）

                    // The shift is applied before the mask, so 0xFF8000 gives r = 255, g = 128 and
                    // b = 0.
                    int r = color >> 16 & 0xFF;
                    int g = color >> 8 & 0xFF;
                    int b = color & 0xFF;

                    // The new colour has already been written to the model's MetaInfo, and the
                    // swatch is redrawn from the same value. The COLOR_EDIT event below carries
                    // MetaInfo.ChannelID rather than the row Id.
                    dgv[e.ColumnIndex, e.RowIndex].Value = GetColorImage(r, g, b);

                    // 軸を再作成。
                    ChannelEventArgs channelEvent = new ChannelEventArgs
                    {
                        Mode = ChannelEventArgs.PROCESS_MODE.COLOR_EDIT,
                        ID = osci.MetaInfo.ChannelID
                    };
                    OnChannelEvent(channelEvent);
                }

            }
        }

        /// <summary>
        /// 設定ボタンクリック時
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void DgvControl_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            if (!(sender is DataGridView dgv))
            {
                return;
            }

            if (e.ColumnIndex < 0 || e.RowIndex < 0 || dgv.Columns.Count <= e.ColumnIndex || dgv.Rows.Count <= e.RowIndex)
            {
                return;
            }

            if (dgv.Columns[e.ColumnIndex].Name == "SettingButton")
            {
                string id = dgv["Id", e.RowIndex].Value as string ?? string.Empty;
                DataGridViewCustomImageButtonCell cell = (dgv[e.ColumnIndex, e.RowIndex] as DataGridViewCustomImageButtonCell);
                // The form is opened only when the clicked button cell reports itself enabled.
                if(cell != null && cell.Enabled)
                {
                    using (FormChannelAxisY settingChannelYAxis = new FormChannelAxisY(WaveNo, id))
                    {
                        // The handler is attached before the IsInit check. If the form did not
                        // initialise, the method returns without showing it, and the using block
                        // still disposes it.
                        settingChannelYAxis.ChannelEvent += Setting_ChannelEvent;
                        if (!settingChannelYAxis.IsInit)
                        {
                            return;
                        }
                        settingChannelYAxis.StartPosition = FormStartPosition.CenterScreen;
                        // The form is shown modally, owned by the grid, and any ChannelEvent it
                        // raises is passed on through Setting_ChannelEvent while it is open.
                        settingChannelYAxis.ShowDialog(dgvControl);
                    }
                }
            }
        }

        /// <summary>
        /// 設定用のイベント転送用
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Setting_ChannelEvent(object sender, ChannelEventArgs e)
        {
            // The form's event arguments are passed on unchanged, but listeners receive this panel
            // as the sender instead of the form.
            OnChannelEvent(e);
        }
        #endregion
    }
}
