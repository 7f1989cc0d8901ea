using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using static BRILAVEL.GENNECT.One.TimeSeries.Model.LayoutMeta.WaveObject;
using BRILAVEL.GENNECT.One.TimeSeries.Panels;
using BRILAVEL.GENNECT.One.Gui.Winforms.ColorDialog;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;

namespace BRILAVEL.GENNECT.One.TimeSeries.View {
    /// <summary>
    /// 表示設定 ダイアログ
    /// </summary>
    public class FormWaveformDisplaySettings : Form {
        #region フィールド

        private DisplaySetObject displaySetObject;
        private ChannelDataObject channelDataObject;

        private TabPageManager tabPageManager;

        #endregion フィールド

        #region プロパティ

        /// <summary>
        /// 表示設定オブジェクト
        /// </summary>
        public DisplaySetObject DisplaySetObject {
            get => displaySetObject;
            set => displaySetObject = new DisplaySetObject(value);
        }

        /// <summary>
        /// 表示チャンネルオブジェクト
        /// </summary>
        public ChannelDataObject ChannelDataObject {
            get => channelDataObject;
            set => channelDataObject = new ChannelDataObject(value);
        }

        #endregion プロパティ

        #region イベント

        /// <summary>
        /// WaveEvent
        /// </summary>
        public event WaveEventHandler WaveEvent;

        #endregion イベント

        #region クラス

        /// <summary>
        /// チャンネル表示設定情報モデル
        /// </summary>
        private class ComboboxModelItem {
            /// <summary>
            /// 選択
            /// </summary>
            public bool Selected { get; set; }
            /// <summary>
            /// モデル名
            /// </summary>
            public string ModelName { get; }
            /// <summary>
            /// チャンネル名
            /// </summary>
            public string ChannelName { get; set; }
            /// <summary>
            /// カラーコード
            /// </summary>
            public string ChannelColor { get; set; }

            private ChannelDataObject.ChannelObject ChannelObject { get; set; }

            /// <summary>
            /// チャンネル表示設定情報モデル
            /// </summary>
            public ComboboxModelItem(ChannelDataObject.ChannelObject obj) {
                ChannelObject = obj;
                Selected = ChannelObject.Selected;
                ChannelName = ChannelObject.MetaInfo.ChannelName;
                ModelName = ChannelObject.MetaInfo.ModelName;
                ChannelColor = ChannelObject.MetaInfo.ChannelColor;
            }

            /// <summary>
            /// 更新
            /// </summary>
            public void UpdateItem() {

                ChannelObject.Selected = Selected;
                ChannelObject.MetaInfo.ChannelName = ChannelName;
                ChannelObject.MetaInfo.ModelName = ModelName;
                ChannelObject.MetaInfo.ChannelColor = ChannelColor;
            }

            /// <summary>
            /// オーバーライド
            /// </summary>
            public override string ToString() => $"{ModelName}#{ChannelName}";
        }

        /// <summary>
        /// タブページマネージャー
        /// </summary>
        public class TabPageManager {

            /// <summary>
            /// タブページ情報の配列
            /// </summary>
            private TabPageInfo[] tabPageInfos;
            private TabControl tabControl;

            /// <summary>
            /// コンストラクター
            /// </summary>
            public TabPageManager(TabControl crl) {

                tabControl = crl;

                tabPageInfos = new TabPageInfo[tabControl.TabPages.Count];
                for (var i = 0; i < tabControl.TabPages.Count; i++) {
                    tabPageInfos[i] = new TabPageInfo(tabControl.TabPages[i], true);
                }
            }

            /// <summary>
            /// タブページの表示を変更する
            /// </summary>
            /// <param name="index"></param>
            /// <param name="v"></param>
            public void ChangeTabPageVisible(int index, bool v) {

                if (tabPageInfos[index].Visible == v) {
                    return;
                }

                tabPageInfos[index].Visible = v;

                tabControl.SuspendLayout();

                tabControl.TabPages.Clear();

                for (var i = 0; i < tabPageInfos.Length; i++) {
                    if (tabPageInfos[i].Visible) {
                        tabControl.TabPages.Add(tabPageInfos[i].TabPage);
                    }
                }

                tabControl.ResumeLayout();
            }

            /// <summary>
            /// タブページの表示を変更する
            /// </summary>
            /// <param name="tabPage"></param>
            /// <param name="v"></param>
            public void ChangeTabPageVisible(TabPage tabPage, bool v) {
                if (tabPage == null) {
                    return;
                }

                var t = -1;
                for (var i = 0; i < tabPageInfos.Count(); i++) {
                    if (tabPageInfos[i].TabPage.Name == tabPage.Name) {
                        t = i;
                        break;
                    }
                }

                if (t < 0) {
                    return;
                }

                if (tabPageInfos[t].Visible == v) {
                    return;
                }

                tabPageInfos[t].Visible = v;

                tabControl.SuspendLayout();

                tabControl.TabPages.Clear();

                for (var i = 0; i < tabPageInfos.Length; i++) {
                    if (tabPageInfos[i].Visible) {
                        tabControl.TabPages.Add(tabPageInfos[i].TabPage);
                    }
                }

                tabControl.ResumeLayout();
            }

            /// <summary>
            /// タブページ情報管理クラス
            /// </summary>
            private class TabPageInfo {
                public TabPage TabPage { get; set; }
                public bool Visible { get; set; } = true;

                public TabPageInfo(TabPage page, bool v) {
                    TabPage = page;
                    Visible = v;
                }
            }
        }

        #endregion クラス

        #region コンストラクタ

        public FormWaveformDisplaySettings() {
            InitializeComponent();

            tabPageManager = new TabPageManager(tabControl1);
            AdjustScreenHeight(); // 画面のサイズの80%に収める
                                  // CommandMode がViewModeの時はCollectionSettingを非表示
            if (CommandArg.GetInstance().CommandMode == CommandMode.ViewMode) {
                tabPageManager.ChangeTabPageVisible(tabPage6, false);
            }

        }
        #endregion コンストラクタ

        #region メソッド

        protected override void WndProc(ref Message m) {

            base.WndProc(ref m);

            if (m.Msg == Win32.User32.WM_NCHITTEST) {
                var hittest = (Win32.HITTEST)m.Result.ToInt32();
                /* 表示設定ダイアログのサイズを縦調整可能にする */
                if (hittest == Win32.HITTEST.HTLEFT || hittest == Win32.HITTEST.HTRIGHT) {
                    m.Result = new IntPtr((int)Win32.HITTEST.HTCAPTION);
                }
                if (hittest == Win32.HITTEST.HTTOPLEFT || hittest == Win32.HITTEST.HTTOPRIGHT) {
                    m.Result = new IntPtr((int)Win32.HITTEST.HTTOP);
                }
                if (hittest == Win32.HITTEST.HTBOTTOMLEFT || hittest == Win32.HITTEST.HTBOTTOMRIGHT) {
                    m.Result = new IntPtr((int)Win32.HITTEST.HTBOTTOM);
                }
            }
        }

        /// <summary>
        /// WaveEventトリガ
        /// </summary>
        /// <param name="args"></param>
        protected virtual void OnWaveEvent(WaveEventArgs args) {
            WaveEvent?.Invoke(this, args);
        }

        /// <summary>
        /// Load
        /// </summary>
        private void FormWaveformDisplaySettings_Load(object sender, EventArgs e) {

            SetComoValues99(cbxTimeAxisMargin1);
            SetComoValues99(cbxTimeAxisMargin2);
            SetComoValues99(cbxValueAxisMargin1);
            SetComoValues99(cbxValueAxisMargin2);

            SetGeneralObject(displaySetObject.General);
            SetTimeAxisObject(displaySetObject.TimeAxis);
            SetValueAxisObject(displaySetObject.ValueAxis);
            SetChannelObject(channelDataObject);
            SetCursorObject(displaySetObject.Cursor);
            SetEventObject(displaySetObject.Event);
        }

        /// <summary>
        /// -99 ～ 99のコンボボックスのアイテムを追加
        /// </summary>
        /// <param name="combo"></param>
        private void SetComoValues99(ComboBox combo) {
            for (var i = -99; i <= 99; i++) {
                combo.Items.Add(i.ToString(CultureInfo.InvariantCulture));
            }
        }

        /// <summary>
        /// 全般設定をフォームに反映
        /// </summary>
        /// <param name="obj"></param>
        private void SetGeneralObject(DisplaySetObject.GeneralObject obj) {
            chklGeneralDisplayTitle.Checked = obj.DisplayTitle;
            chkGeneralUsageGuid.Checked = obj.UsageGuide;
            btnGeneralBackColor.ColorText = obj.BackColor;
            cbxGeneralUsageGuideDisplayArea.SelectedIndex = obj.IndicatedArea;
            cbxGeneralUsageGuideSize.Value = obj.UsageGuideFont.FontSize;
            cbxGeneralUsageGuideStyle.SelectedIndex = obj.UsageGuideFont.FontStyle;
            chkGeneralModelName.Checked = obj.UsageGuideModel;
            chkGeneralChannelName.Checked = obj.UsageGuideChannel;
            chkGeneralUnit.Checked = obj.UsageGuideUnit;
        }

        /// <summary>
        /// 時間軸設定をフォームに反映
        /// </summary>
        /// <param name="obj"></param>
        private void SetTimeAxisObject(DisplaySetObject.TimeAxisObject obj) {
            cbxTimeAxisDisplay.SelectedIndex = obj.Display ? 0 : 1;
            cbxTimeDisplayType.SelectedIndex = obj.DisplayFormat;
            cbxTimeAxisTitleDisplay.SelectedIndex = obj.Title.Display ? 0 : 1;
            cbxTimeAxisTitleFontSize.Value = obj.Title.FontObject.FontSize;
            cbxTimeAxisTitleFontStyle.SelectedIndex = obj.Title.FontObject.FontStyle;
            btnTimeAxisTitleFontColor.ColorText = obj.Title.FontObject.FontColor;
            cbxTimeAxisScaleDisplay.SelectedIndex = obj.ScaleLine.Display ? 0 : 1;
            cbxTimeAxisScaleDisplayPosition.SelectedIndex = obj.ScaleLine.Position;
            btnTimeAxisScaleColor.ColorText = obj.ScaleLine.Color;
            chkTimeAxisScaleAux.Checked = obj.ScaleLine.AuxiliaryScaleLine; //副目盛り
            cbxTimeAxisScaleLabelAngle.SelectedIndex = obj.ScaleLabel.Angle;
            cbxTimeAxisScaleLabelFontSize.Value = obj.ScaleLabel.FontSize;
            cbxTimeAxisScaleLabelFontStyle.SelectedIndex = obj.ScaleLabel.FontStyle;
            cbxTimeAxisGridLineDisplay.SelectedIndex = obj.GridLine.Display ? 0 : 1;
            cbxTimeAxisGridLineWidth.Value = obj.GridLine.LineWidth;
            cbxTimeAxisGridLineStyle.SelectedIndex = obj.GridLine.LineStyle;
            cbxTimeAxisGridLineColor.ColorText = obj.GridLine.LineColor;
            cbxTimeAxisAuxGridDisplay.SelectedIndex = obj.AuxiliaryGridLine.Display ? 0 : 1;
            cbxTimeAxisAuxGridLineWidth.Value = obj.AuxiliaryGridLine.LineWidth;
            cbxTimeAxisAuxGridLineStyle.SelectedIndex = obj.AuxiliaryGridLine.LineStyle;
            cbxTimeAxisAuxGridLineColor.ColorText = obj.AuxiliaryGridLine.LineColor;
            cbxTimeAxisMargin1.Text = obj.Margin.ScaleLabel.ToString(CultureInfo.InvariantCulture);
            cbxTimeAxisMargin2.Text = obj.Margin.AxisLabel.ToString(CultureInfo.InvariantCulture);
            chkTimeAxisMotionAll.Checked = obj.ActionChannnelAdd; //チャンネル追加時軸合わせ移動
            cbxTimeRelativeZeroPos.SelectedIndex = obj.DisplayRelativeZeroPos; //相対時刻基準位置
        }

        /// <summary>
        /// 値軸設定をフォームに反映
        /// </summary>
        /// <param name="obj"></param>
        private void SetValueAxisObject(DisplaySetObject.ValueAxisObject obj) {
            cbxValueAxisDisplay.SelectedIndex = obj.Display ? 0 : 1;
            cbxValueAxisDisplayType.SelectedIndex = obj.DisplayFormat;
            cbxValueAxisTitleDisplay.SelectedIndex = obj.Title.Display ? 0 : 1;
            cbxValueAxisTitleFontSize.Value = obj.Title.FontObject.FontSize;
            cbxValueAxisTitleFontStyle.SelectedIndex = obj.Title.FontObject.FontStyle;
            btnValueAxisTitleFontColor.ColorText = obj.Title.FontObject.FontColor;
            cbxValueAxisScaleDisplay.SelectedIndex = obj.ScaleLine.Display ? 0 : 1;
            cbxValueAxisScaleDisplayPosition.SelectedIndex = obj.ScaleLine.Position;
            btnValueAxisScaleColor.ColorText = obj.ScaleLine.Color;
            chkValueAxisScaleAux.Checked = obj.ScaleLine.AuxiliaryScaleLine;
            cbxValueAxisScaleLabelAngle.SelectedIndex = obj.ScaleLabel.Angle;
            cbxValueAxisScaleLabelFontSize.Value = obj.ScaleLabel.FontSize;
            cbxValueAxisScaleLabelFontStyle.SelectedIndex = obj.ScaleLabel.FontStyle;
            cbxValueAxisGridLineDisplay.SelectedIndex = obj.GridLine.Display ? 0 : 1;
            cbxValueAxisGridLineWidth.Value = obj.GridLine.LineWidth;
            cbxValueAxisGridLineStyle.SelectedIndex = obj.GridLine.LineStyle;
            cbxValueAxisGridLineColor.ColorText = obj.GridLine.LineColor;
            cbxValueAxisAuxGridDisplay.SelectedIndex = obj.AuxiliaryGridLine.Display ? 0 : 1;
            cbxValueAxisAuxGridLineWidth.Value = obj.AuxiliaryGridLine.LineWidth;
            cbxValueAxisAuxGridLineStyle.SelectedIndex = obj.AuxiliaryGridLine.LineStyle;
            cbxValueAxisAuxGridLineColor.ColorText = obj.AuxiliaryGridLine.LineColor;
            cbxValueAxisMargin1.Text = obj.Margin.ScaleLabel.ToString();
            cbxValueAxisMargin2.Text = obj.Margin.AxisLabel.ToString();
            chkValueAxisMotionAll.Checked = obj.ActionChannnelAdd;
        }

        /// <summary>
        /// チャンネル設定をフォームに反映
        /// </summary>
        /// <param name="obj"></param>
        private void SetChannelObject(ChannelDataObject obj) {
            cbxChannelCommonLineWidth.Value = obj.LineWidth;
            chkChannelCommonFocus.Checked = obj.Bold;
            cbxChannelCommonBoldType.SelectedIndex = obj.SpecificationMethod;
            cbxChannelCommonBoldWidth.SelectedIndex = obj.BoldWidth;
            btnChannelCommonBoldColor.ColorText = obj.BoldColor;

            cbxChannelCommonChannel.Items.Clear();
            foreach (var channel in WaveViewerModel.GetInstance().ChannelRepositorys.Channels) {
                cbxChannelCommonChannel.Items.Add(new ComboboxModelItem(obj.ChannelDictionary[channel.Meta._Id]));
            }
            cbxChannelCommonChannel.SelectedIndex = 0;
        }

        /// <summary>
        /// カーソル設定をフォームに反映
        /// </summary>
        /// <param name="obj"></param>
        private void SetCursorObject(DisplaySetObject.CursorObject obj) {
            cbxCursorTraceDisplayDisplay.SelectedIndex = obj.TraceCursor.Display ? 0 : 1;
            cbxCursorTraceDisplayLineWidth.Value = obj.TraceCursor.LineWidth;
            cbxCursorTraceDisplayLineStyle.SelectedIndex = obj.TraceCursor.LineStyle;
            btnCursorTraceDisplayLineColor.ColorText = obj.TraceCursor.LineColor;
            chkCursorTraceActionCursorValue.Checked = obj.TraceCursor.PlotAreaDisplay; //プロットエリア内のみ表示

            cbxCursorABDisplayDisplay.SelectedIndex = obj.ABCursor.Display ? 0 : 1;
            cbxCursorABDisplayLineWidth.Value = obj.ABCursor.LineWidth;
            cbxCursorABDisplayLineStyle.SelectedIndex = obj.ABCursor.LineStyle;
            btnCursorABDisplayLineColor.ColorText = obj.ABCursor.LineColor;
            chkCursorABActionCursorValue.Checked = obj.ABCursor.PlotAreaDisplay; //プロットエリア内のみ表示

            cbxCursorHorizontalABDisplay.SelectedIndex = obj.HorizontalABCursor.Display ? 0 : 1;
            cbxCursorHorizontalABLineWidth.Value = obj.HorizontalABCursor.LineWidth;
            cbxCursorHorizontalABLineStyle.SelectedIndex = obj.HorizontalABCursor.LineStyle;
            btnCursorHorizontalABLineColor.ColorText = obj.HorizontalABCursor.LineColor;
            chkCursorHorizontalABActionCursorValue.Checked = obj.HorizontalABCursor.PlotAreaDisplay; //プロットエリア内のみ表示

            chkCursorItemModelName.Checked = obj.ModelName;
            chkCursorItemChannelName.Checked = obj.ChannelName;
            chkCursorItemValue.Checked = obj.CursorValue;
        }

        /// <summary>
        /// イベント設定をフォームに反映
        /// </summary>
        /// <param name="obj"></param>
        private void SetEventObject(DisplaySetObject.EventObject obj) {
            cbxEventAnyDisplayDisplay.SelectedIndex = obj.AnyEvent.Display ? 0 : 1;
            chkEventAnyDisplayItemHour.Checked = obj.AnyEvent.DisplayItem.Time;
            chkEventAnyDisplayItemComment.Checked = obj.AnyEvent.DisplayItem.Comment;
            chkEventAnyDisplayActionMouseOverInfo.Checked = obj.AnyEvent.Action.EventMarker;
            chkEventAnyDisplayActionAddComment.Checked = obj.AnyEvent.Action.EventMarkerComment;

            cbxEventAnalyzeDisplayDisplay.SelectedIndex = obj.AnalyzeEvent.Display ? 0 : 1;
            chkEventAnalyzeDisplayItemType.Checked = obj.AnalyzeEvent.DisplayItem.AnalyzeType;
            chkEventAnalyzeDisplayItemMargin.Checked = obj.AnalyzeEvent.DisplayItem.Threshold;
            chkEventAnalyzeDisplayItemModelName.Checked = obj.AnalyzeEvent.DisplayItem.MeasuringMachineName;
            chkEventAnalyzeDisplayItemChannel.Checked = obj.AnalyzeEvent.DisplayItem.ChannelDisplayName;
            chkEventAnalyzeDisplayItemHour.Checked = obj.AnalyzeEvent.DisplayItem.Time;
            chkEventAnalyzeDisplayItemComment.Checked = obj.AnalyzeEvent.DisplayItem.Comment;
            chkEventAnalyzeActionMouseOverInfo.Checked = obj.AnalyzeEvent.Action.EventMarker;
            chkEventAnalyzeActionAddComment.Checked = obj.AnalyzeEvent.Action.EventMarkerComment;

            cbxEventTriggerDisplayDisplay.SelectedIndex = obj.TriggerPoint.Display ? 0 : 1;
            chkEventTriggerDisplayItemKind.Checked = obj.TriggerPoint.DisplayItem.TriggerKind;
            chkEventTriggerDisplayHour.Checked = obj.TriggerPoint.DisplayItem.Time;
        }

        private void ChklGeneralDisplayTitle_CheckedChanged(object sender, EventArgs e) {
        }

        private void ChkGeneralUsageGuid_CheckedChanged(object sender, EventArgs e) {
            grpGeneralUsageGuide.Enabled = chkGeneralUsageGuid.Checked;
        }

        private void CmbChannelCommonBoldType_SelectedIndexChanged(object sender, EventArgs e) {
            if (cbxChannelCommonBoldType.SelectedIndex == 0) {
                btnChannelCommonBoldColor.Enabled = false;
                cbxChannelCommonBoldWidth.Enabled = false;
            } else {
                btnChannelCommonBoldColor.Enabled = true;
                cbxChannelCommonBoldWidth.Enabled = true;
            }
        }

        private void CmbTimeAxisDisplay_SelectedIndexChanged(object sender, EventArgs e) {
            ComboBox ccb = sender as ComboBox;
            bool b = (ccb.SelectedIndex == 0) ? true : false;

            if (sender == cbxTimeAxisDisplay) {
                double maxFreq = double.MaxValue;
                WaveViewerModel model = WaveViewerModel.GetInstance();
                foreach (var c in model.ChannelRepositorys.Channels) {
                    if (c.Meta._Time._Interval._Interval < maxFreq) {
                        maxFreq = c.Meta._Time._Interval._Interval;
                    }
                }
                if (maxFreq >= 0.001) {
                    cbxTimeDisplayType.Enabled = b;
                } else {
                    cbxTimeDisplayType.Enabled = false; // 常に「秒」固定
                }
            } else if (sender == cbxTimeAxisTitleDisplay) {
                grpTimeAxisTitleFont.Enabled = b;
                cbxTimeAxisMargin2.Enabled = b;
            } else if (sender == cbxTimeAxisScaleDisplay) {
                cbxTimeAxisScaleDisplayPosition.Enabled = b;
                btnTimeAxisScaleColor.Enabled = b;
            } else if (sender == cbxTimeAxisGridLineDisplay) {
                cbxTimeAxisGridLineWidth.Enabled = b;
                cbxTimeAxisGridLineStyle.Enabled = b;
            } else if (sender == cbxTimeAxisAuxGridDisplay) {
                cbxTimeAxisAuxGridLineWidth.Enabled = b;
                cbxTimeAxisAuxGridLineStyle.Enabled = b;
            }
        }

        private void CmbValueAxisDisplay_SelectedIndexChanged(object sender, EventArgs e) {
            ComboBox ccb = sender as ComboBox;
            bool b = (ccb.SelectedIndex == 0) ? true : false;

            if (sender == cbxValueAxisDisplay) {
                cbxValueAxisDisplayType.Enabled = b;
            } else if (sender == cbxValueAxisTitleDisplay) {
                grpValueAxisTitleFont.Enabled = b;
                cbxValueAxisMargin2.Enabled = b;
            } else if (sender == cbxValueAxisScaleDisplay) {
                cbxValueAxisScaleDisplayPosition.Enabled = b;
                btnValueAxisScaleColor.Enabled = b;
            } else if (sender == cbxValueAxisGridLineDisplay) {
                cbxValueAxisGridLineWidth.Enabled = b;
                cbxValueAxisGridLineStyle.Enabled = b;
            } else if (sender == cbxValueAxisGridLineAuxDisplay) {
                cbxValueAxisGridLineAuxLineWidth.Enabled = b;
                cbxValueAxisGridLineAuxLineStyle.Enabled = b;
            }
        }

        private void CmbCursorTraceDisplayDisplay_SelectedIndexChanged(object sender, EventArgs e) {
            ComboBox ccb = sender as ComboBox;
            bool b = (ccb.SelectedIndex == 0) ? true : false;

            if (sender == cbxCursorTraceDisplayDisplay) {
                cbxCursorTraceDisplayLineWidth.Enabled = b;
                cbxCursorTraceDisplayLineStyle.Enabled = b;
                btnCursorTraceDisplayLineColor.Enabled = b;
            } else if (sender == cbxCursorABDisplayDisplay) {
                cbxCursorABDisplayLineWidth.Enabled = b;
                cbxCursorABDisplayLineStyle.Enabled = b;
                btnCursorABDisplayLineColor.Enabled = b;
            } else if (sender == cbxCursorHorizontalABDisplay) {
                cbxCursorHorizontalABLineWidth.Enabled = b;
                cbxCursorHorizontalABLineStyle.Enabled = b;
                btnCursorHorizontalABLineColor.Enabled = b;
            }
        }

        private void CmbEventAnyDisplayDisplay_SelectedIndexChanged(object sender, EventArgs e) {
            ComboBox ccb = sender as ComboBox;
            bool b = (ccb.SelectedIndex == 0) ? true : false;

            if (sender == cbxEventAnyDisplayDisplay) {
                grpEventAnyDisplayItem.Enabled = b;
            } else if (sender == cbxEventAnalyzeDisplayDisplay) {
                grpEventAnalyzeDisplayItem.Enabled = b;
            } else if (sender == cbxEventTriggerDisplayDisplay) {
                grpEventTriggerDisplayItem.Enabled = b;
            }
        }

        /// <summary>
        /// 全般設定をフォームから取得
        /// </summary>
        /// <param name="obj"></param>
        private void GetGeneralObject(DisplaySetObject.GeneralObject obj) {
            obj.DisplayTitle = chklGeneralDisplayTitle.Checked;
            obj.UsageGuide = chkGeneralUsageGuid.Checked;
            obj.BackColor = btnGeneralBackColor.ColorText;
            obj.IndicatedArea = cbxGeneralUsageGuideDisplayArea.SelectedIndex;
            obj.UsageGuideFont.FontSize = cbxGeneralUsageGuideSize.Value;
            obj.UsageGuideFont.FontStyle = cbxGeneralUsageGuideStyle.SelectedIndex;
            obj.UsageGuideModel = chkGeneralModelName.Checked;
            obj.UsageGuideChannel = chkGeneralChannelName.Checked;
            obj.UsageGuideUnit = chkGeneralUnit.Checked;
        }

        /// <summary>
        /// 時間軸設定をフォームから取得
        /// </summary>
        /// <param name="obj"></param>
        private void GetTimeAxisObject(DisplaySetObject.TimeAxisObject obj) {
            obj.Display = (cbxTimeAxisDisplay.SelectedIndex == 0) ? true : false;
            obj.DisplayFormat = cbxTimeDisplayType.SelectedIndex;
            obj.Title.Display = (cbxTimeAxisTitleDisplay.SelectedIndex == 0) ? true : false;
            obj.Title.FontObject.FontSize = cbxTimeAxisTitleFontSize.Value;
            obj.Title.FontObject.FontStyle = cbxTimeAxisTitleFontStyle.SelectedIndex;
            obj.Title.FontObject.FontColor = btnTimeAxisTitleFontColor.ColorText;
            obj.ScaleLine.Display = (cbxTimeAxisScaleDisplay.SelectedIndex == 0) ? true : false;
            obj.ScaleLine.Position = cbxTimeAxisScaleDisplayPosition.SelectedIndex;
            obj.ScaleLine.Color = btnTimeAxisScaleColor.ColorText;
            obj.ScaleLine.AuxiliaryScaleLine = chkTimeAxisScaleAux.Checked; //副目盛り
            obj.ScaleLabel.Angle = cbxTimeAxisScaleLabelAngle.SelectedIndex;
            obj.ScaleLabel.FontSize = cbxTimeAxisScaleLabelFontSize.Value;
            obj.ScaleLabel.FontStyle = cbxTimeAxisScaleLabelFontStyle.SelectedIndex;
            obj.GridLine.Display = (cbxTimeAxisGridLineDisplay.SelectedIndex == 0) ? true : false;
            obj.GridLine.LineWidth = cbxTimeAxisGridLineWidth.Value;
            obj.GridLine.LineStyle = cbxTimeAxisGridLineStyle.SelectedIndex;
            obj.GridLine.LineColor = cbxTimeAxisGridLineColor.ColorText;
            obj.AuxiliaryGridLine.Display = (cbxTimeAxisAuxGridDisplay.SelectedIndex == 0) ? true : false;
            obj.AuxiliaryGridLine.LineWidth = cbxTimeAxisAuxGridLineWidth.Value;
            obj.AuxiliaryGridLine.LineStyle = cbxTimeAxisAuxGridLineStyle.SelectedIndex;
            obj.AuxiliaryGridLine.LineColor = cbxTimeAxisAuxGridLineColor.ColorText;
            obj.Margin.ScaleLabel = Convert.ToInt32(cbxTimeAxisMargin1.Text);
            obj.Margin.AxisLabel = Convert.ToInt32(cbxTimeAxisMargin2.Text);
            obj.ActionChannnelAdd = chkTimeAxisMotionAll.Checked; //チャンネル追加時軸合わせ移動
            obj.DisplayRelativeZeroPos = cbxTimeRelativeZeroPos.SelectedIndex; //相対時刻基準位置
        }

        /// <summary>
        /// 値軸設定をフォームから取得
        /// </summary>
        /// <param name="obj"></param>
        private void GetValueAxisObject(DisplaySetObject.ValueAxisObject obj) {
            obj.Display = (cbxValueAxisDisplay.SelectedIndex == 0) ? true : false;
            obj.DisplayFormat = cbxValueAxisDisplayType.SelectedIndex;
            obj.Title.Display = (cbxValueAxisTitleDisplay.SelectedIndex == 0) ? true : false;
            obj.Title.FontObject.FontSize = cbxValueAxisTitleFontSize.Value;
            obj.Title.FontObject.FontStyle = cbxValueAxisTitleFontStyle.SelectedIndex;
            obj.Title.FontObject.FontColor = btnValueAxisTitleFontColor.ColorText;
            obj.ScaleLine.Display = (cbxValueAxisScaleDisplay.SelectedIndex == 0) ? true : false;
            obj.ScaleLine.Position = cbxValueAxisScaleDisplayPosition.SelectedIndex;
            obj.ScaleLine.Color = btnValueAxisScaleColor.ColorText;
            obj.ScaleLine.AuxiliaryScaleLine = chkValueAxisScaleAux.Checked;
            obj.ScaleLabel.Angle = cbxValueAxisScaleLabelAngle.SelectedIndex;
            obj.ScaleLabel.FontSize = cbxValueAxisScaleLabelFontSize.Value;
            obj.ScaleLabel.FontStyle = cbxValueAxisScaleLabelFontStyle.SelectedIndex;
            obj.GridLine.Display = (cbxValueAxisGridLineDisplay.SelectedIndex == 0) ? true : false;
            obj.GridLine.LineWidth = cbxValueAxisGridLineWidth.Value;
            obj.GridLine.LineStyle = cbxValueAxisGridLineStyle.SelectedIndex;
            obj.GridLine.LineColor = cbxValueAxisGridLineColor.ColorText;
            obj.AuxiliaryGridLine.Display = (cbxValueAxisAuxGridDisplay.SelectedIndex == 0) ? true : false;
            obj.AuxiliaryGridLine.LineWidth = cbxValueAxisAuxGridLineWidth.Value;
            obj.AuxiliaryGridLine.LineStyle = cbxValueAxisAuxGridLineStyle.SelectedIndex;
            obj.AuxiliaryGridLine.LineColor = cbxValueAxisAuxGridLineColor.ColorText;
            obj.Margin.ScaleLabel = Convert.ToInt32(cbxValueAxisMargin1.Text);
            obj.Margin.AxisLabel = Convert.ToInt32(cbxValueAxisMargin2.Text);
            obj.ActionChannnelAdd = chkValueAxisMotionAll.Checked;
        }

        /// <summary>
        /// チャンネル設定をフォームから取得
        /// </summary>
        /// <param name="obj"></param>
        private void GetChannelObject(ChannelDataObject obj) {
            obj.LineWidth = cbxChannelCommonLineWidth.Value;
            obj.Bold = chkChannelCommonFocus.Checked;
            obj.SpecificationMethod = cbxChannelCommonBoldType.SelectedIndex;
            obj.BoldWidth = cbxChannelCommonBoldWidth.SelectedIndex;
            obj.BoldColor = btnChannelCommonBoldColor.ColorText;
            foreach (ComboboxModelItem item in cbxChannelCommonChannel.Items) {
                item.UpdateItem();
            }
        }

        /// <summary>
        /// カーソル設定をフォームから取得
        /// </summary>
        /// <param name="obj"></param>
        private void GetCursorObject(DisplaySetObject.CursorObject obj) {
            obj.TraceCursor.Display = (cbxCursorTraceDisplayDisplay.SelectedIndex == 0) ? true : false;
            obj.TraceCursor.LineWidth = cbxCursorTraceDisplayLineWidth.Value;
            obj.TraceCursor.LineStyle = cbxCursorTraceDisplayLineStyle.SelectedIndex;
            obj.TraceCursor.LineColor = btnCursorTraceDisplayLineColor.ColorText;
            obj.TraceCursor.PlotAreaDisplay = chkCursorTraceActionCursorValue.Checked;

            obj.ABCursor.Display = (cbxCursorABDisplayDisplay.SelectedIndex == 0) ? true : false;
            obj.ABCursor.LineWidth = cbxCursorABDisplayLineWidth.Value;
            obj.ABCursor.LineStyle = cbxCursorABDisplayLineStyle.SelectedIndex;
            obj.ABCursor.LineColor = btnCursorABDisplayLineColor.ColorText;
            obj.ABCursor.PlotAreaDisplay = chkCursorABActionCursorValue.Checked;

            obj.HorizontalABCursor.Display = (cbxCursorHorizontalABDisplay.SelectedIndex == 0) ? true : false;
            obj.HorizontalABCursor.LineWidth = cbxCursorHorizontalABLineWidth.Value;
            obj.HorizontalABCursor.LineStyle = cbxCursorHorizontalABLineStyle.SelectedIndex;
            obj.HorizontalABCursor.LineColor = btnCursorHorizontalABLineColor.ColorText;
            obj.HorizontalABCursor.PlotAreaDisplay = chkCursorHorizontalABActionCursorValue.Checked;

            obj.ModelName = chkCursorItemModelName.Checked;
            obj.ChannelName = chkCursorItemChannelName.Checked;
            obj.CursorValue = chkCursorItemValue.Checked;
        }

        /// <summary>
        /// イベント設定をフォームから取得
        /// </summary>
        /// <param name="obj"></param>
        private void GetEventObject(DisplaySetObject.EventObject obj) {
            obj.AnyEvent.Display = (cbxEventAnyDisplayDisplay.SelectedIndex == 0) ? true : false;
            obj.AnyEvent.DisplayItem.Time = chkEventAnyDisplayItemHour.Checked;
            obj.AnyEvent.DisplayItem.Comment = chkEventAnyDisplayItemComment.Checked;
            obj.AnyEvent.Action.EventMarker = chkEventAnyDisplayActionMouseOverInfo.Checked;
            obj.AnyEvent.Action.EventMarkerComment = chkEventAnyDisplayActionAddComment.Checked;

            obj.AnalyzeEvent.Display = (cbxEventAnalyzeDisplayDisplay.SelectedIndex == 0) ? true : false;
            obj.AnalyzeEvent.DisplayItem.AnalyzeType = chkEventAnalyzeDisplayItemType.Checked;
            obj.AnalyzeEvent.DisplayItem.Threshold = chkEventAnalyzeDisplayItemMargin.Checked;
            obj.AnalyzeEvent.DisplayItem.MeasuringMachineName = chkEventAnalyzeDisplayItemModelName.Checked;
            obj.AnalyzeEvent.DisplayItem.ChannelDisplayName = chkEventAnalyzeDisplayItemChannel.Checked;
            obj.AnalyzeEvent.DisplayItem.Time = chkEventAnalyzeDisplayItemHour.Checked;
            obj.AnalyzeEvent.DisplayItem.Comment = chkEventAnalyzeDisplayItemComment.Checked;
            obj.AnalyzeEvent.Action.EventMarker = chkEventAnalyzeActionMouseOverInfo.Checked;
            obj.AnalyzeEvent.Action.EventMarkerComment = chkEventAnalyzeActionAddComment.Checked;

            obj.TriggerPoint.Display = (cbxEventTriggerDisplayDisplay.SelectedIndex == 0) ? true : false;
            obj.TriggerPoint.DisplayItem.TriggerKind = chkEventTriggerDisplayItemKind.Checked;
            obj.TriggerPoint.DisplayItem.Time = chkEventTriggerDisplayHour.Checked;
        }

        /// <summary>
        /// チャンネルのコンボボックスの選択項目を変更する
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void CmbChannelCommonChannel_SelectedIndexChanged(object sender, EventArgs e) {
            var item = cbxChannelCommonChannel.Items[cbxChannelCommonChannel.SelectedIndex] as ComboboxModelItem;

            // 表示
            cbxChannelCommonChannelDisplay.SelectedIndex = item.Selected ? 0 : 1;

            // モデル名
            tbxChannelCommonChannelModel.Text = item.ModelName;

            // チャンネル名
            tbxChannelCommonChannelDisplay.Text = item.ChannelName;

            // チャンネル色
            btnChannelCommonChannelColor.ColorText = item.ChannelColor;
        }

        /// <summary>
        /// コンボボックスのアイテムを描画するための処理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void CmbChannelCommonChannel_DrawItem(object sender, DrawItemEventArgs e) {
            ComboBox combo = sender as ComboBox;

            if (e.Index == -1) { return; }

            Color txtColor;

            if ((e.State & DrawItemState.Selected) != 0) {
                e.Graphics.FillRectangle(SystemBrushes.Highlight, e.Bounds);
                txtColor = SystemColors.HighlightText;
            } else {
                e.Graphics.FillRectangle(SystemBrushes.Window, e.Bounds);
                txtColor = e.ForeColor;
            }

            e.Graphics.DrawString(combo.Items[e.Index].ToString(), e.Font, new SolidBrush(txtColor), e.Bounds.Location);

            // フォーカスのある項目には、フォーカスを示す四角の描画を行うオーナードローアイテムでは、DrawingItemイベント内で独自に描画を行うため自分で処理を入れる必要あり
            if ((e.State & DrawItemState.Focus) != 0) {
                ControlPaint.DrawFocusRectangle(e.Graphics, e.Bounds);
            }

        }

        /// <summary>
        /// チャンネル名テキストボックス
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void TxtChannelCommonChannelDisplay_KeyUp(object sender, KeyEventArgs e) {
            var textBox = sender as TextBox;

            if (cbxChannelCommonChannel.SelectedIndex == -1) { return; }

            (cbxChannelCommonChannel.Items[cbxChannelCommonChannel.SelectedIndex] as ComboboxModelItem).ChannelName = textBox.Text;

            cbxChannelCommonChannel.Invalidate();
        }

        /// <summary>
        /// チャンネル色ボタン
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnChannelCommonChannelColor_Changed(object sender, EventArgs e) {
            if (cbxChannelCommonChannel.SelectedIndex == -1) { return; }

            (cbxChannelCommonChannel.Items[cbxChannelCommonChannel.SelectedIndex] as ComboboxModelItem)
            .ChannelColor = (sender as ButtonCustomColor).ColorText;
        }

        /// <summary>
        /// 適用ボタン
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnApply_Click(object sender, EventArgs e) {

            int displayGuideTextSetting = displaySetObject.TimeAxis.DisplayFormat;
            int displayGuideNumericSetting = displaySetObject.ValueAxis.DisplayFormat;
            int standardScaleSetting = displaySetObject.TimeAxis.DisplayRelativeZeroPos;
            bool displayMultiCursorSetting = displaySetObject.Cursor.ABCursor.Display;
            bool displayHorizontalMultiCursorSetting = displaySetObject.Cursor.HorizontalABCursor.Display;

            GetGeneralObject(displaySetObject.General);
            GetTimeAxisObject(displaySetObject.TimeAxis);
            GetValueAxisObject(displaySetObject.ValueAxis);
            GetChannelObject(channelDataObject);
            GetCursorObject(displaySetObject.Cursor);
            GetEventObject(displaySetObject.Event);

            int selectedTimeAxis = displaySetObject.TimeAxis.DisplayFormat;
            int selectedValueAxis = displaySetObject.ValueAxis.DisplayFormat;
            int selectedTimeRelativeZeroPos = displaySetObject.TimeAxis.DisplayRelativeZeroPos;
            bool dispalyVeticalMultiCursor = displaySetObject.Cursor.ABCursor.Display;
            bool dispalyHorizontalMultiCursor = displaySetObject.Cursor.HorizontalABCursor.Display;


            Dictionary<string, bool> tag = new Dictionary<string, bool> {
                { "isResetTimeAxis", (selectedTimeAxis == displayGuideTextSetting) ? false : true },
                { "isResetValueAxis", (selectedValueAxis == displayGuideNumericSetting) ? false : true },
                { "isResetTimeRelativeZeroPos", (selectedTimeRelativeZeroPos == standardScaleSetting) ? false : true },
                { "isResetCursor_V_ABCursor",  (dispalyVeticalMultiCursor == displayMultiCursorSetting) ? false : true},
                { "isResetCursor_H_ABCursor",  (dispalyHorizontalMultiCursor == displayHorizontalMultiCursorSetting) ? false : true}
            };
            OnWaveEvent(new WaveEventArgs {
                Mode = WaveEventArgs.PROCESS_MODE.DISPLAY_UPDATE,
                Tag = tag
            });
        }

        /// <summary>
        /// チャンネルのコンボボックスのチェック状態を取得
        /// </summary>
        /// <returns></returns>
        private int GetChannelSelectedCount() {
            int count = 0;

            foreach (ComboboxModelItem item in cbxChannelCommonChannel.Items) {
                if (item.Selected) {
                    ++count;
                }
            }
            return count;
        }

        /// <summary>
        /// 表示コンボボックスの値が変更された
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void CmbChannelCommonChannelDisplay_SelectedIndexChanged(object sender, EventArgs e) {
            if (cbxChannelCommonChannel.SelectedIndex != -1) {
                var preItem = cbxChannelCommonChannel.Items[cbxChannelCommonChannel.SelectedIndex] as ComboboxModelItem;
                var newSelected = (sender as ComboBox).SelectedIndex == 0 ? true : false;

                // チャンネル数の上限チェック
                if (newSelected && newSelected != preItem.Selected) {
                    if (GetChannelSelectedCount() >= Common.Constant.SELECT_CHANNEL_MAX) {
                        MsgBox.Info(MessageBoxButtons.OK, Resources.TS_MSG_INFO_CHANNEL_OVER);

                        cbxChannelCommonChannelDisplay.SelectedIndexChanged -= CmbChannelCommonChannelDisplay_SelectedIndexChanged;
                        cbxChannelCommonChannelDisplay.SelectedIndex = 1;
                        cbxChannelCommonChannelDisplay.SelectedIndexChanged += CmbChannelCommonChannelDisplay_SelectedIndexChanged;

                        return;
                    }
                }
                preItem.Selected = newSelected;
            }
        }

        /// <summary>
        /// OKボタン
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnOK_Click(object sender, EventArgs e) {
            int displayGuideTextSetting = displaySetObject.TimeAxis.DisplayFormat;
            int displayGuideNumericSetting = displaySetObject.ValueAxis.DisplayFormat;
            int standardScaleSetting = displaySetObject.TimeAxis.DisplayRelativeZeroPos;
            bool displayMultiCursorSetting = displaySetObject.Cursor.ABCursor.Display;
            bool displayHorizontalMultiCursorSetting = displaySetObject.Cursor.HorizontalABCursor.Display;

            GetGeneralObject(displaySetObject.General);
            GetTimeAxisObject(displaySetObject.TimeAxis);
            GetValueAxisObject(displaySetObject.ValueAxis);
            GetChannelObject(channelDataObject);
            GetCursorObject(displaySetObject.Cursor);
            GetEventObject(displaySetObject.Event);

            int selectedTimeAxis = displaySetObject.TimeAxis.DisplayFormat;
            int selectedValueAxis = displaySetObject.ValueAxis.DisplayFormat;
            int selectedTimeRelativeZeroPos = displaySetObject.TimeAxis.DisplayRelativeZeroPos;
            bool dispalyVeticalMultiCursor = displaySetObject.Cursor.ABCursor.Display;
            bool dispalyHorizontalMultiCursor = displaySetObject.Cursor.HorizontalABCursor.Display;

            Dictionary<string, bool> tag = new Dictionary<string, bool> {
                { "isResetTimeAxis", (selectedTimeAxis == displayGuideTextSetting) ? false : true },
                { "isResetValueAxis", (selectedValueAxis == displayGuideNumericSetting) ? false : true },
                { "isResetTimeRelativeZeroPos", (selectedTimeRelativeZeroPos == standardScaleSetting) ? false : true },
                { "isResetCursor_V_ABCursor",  (dispalyVeticalMultiCursor == displayMultiCursorSetting) ? false : true},
                { "isResetCursor_H_ABCursor",  (dispalyHorizontalMultiCursor == displayHorizontalMultiCursorSetting) ? false : true}
           };
            OnWaveEvent(new WaveEventArgs {
                Mode = WaveEventArgs.PROCESS_MODE.DISPLAY_UPDATE,
                Tag = tag
            });
        }

        /// <summary>
        /// 画面サイズをみる
        /// </summary>
        private void AdjustScreenHeight() {
            try {
                if (!DesignMode) {
                    var height = Screen.GetBounds(this).Height;
                    height = (int)(height * 0.8);
                    if (height < Height) {
                        Height = height;
                    }
                }
            } catch {
            }
        }

        #endregion メソッド

        #region デザイナー

        private System.ComponentModel.IContainer components;
        private TabControl tabControl1;
        private TabPage tabPage1;
        private GroupBox grpGeneralUsageGuide;
        private GroupBox groupBox6;
        private ComboFontStyle cbxGeneralUsageGuideStyle;
        private ComoboBoxFontSize cbxGeneralUsageGuideSize;
        private Label label4;
        private Label label5;
        private ComboBox cbxGeneralUsageGuideDisplayArea;
        private Label label6;
        private GroupBox grpGeneralDisplayItem;
        private CheckBox chkGeneralUnit;
        private CheckBox chkGeneralChannelName;
        private CheckBox chkGeneralModelName;
        private GroupBox grpGeneralBackground;
        private ButtonCustomColor btnGeneralBackColor;
        private Label label1;
        private GroupBox grpGeneralDisplay;
        private CheckBox chkGeneralUsageGuid;
        private CheckBox chklGeneralDisplayTitle;
        private TabPage tabPage2;
        private TabPage tabPage3;
        private TabPage tabPage4;
        private TabPage tabPage5;
        private TabPage tabPage6;
        private Button btnCancel;
        private Button btnApply;
        private Button btnOK;
        private GroupBox grpTimeAxisAction;
        private CheckBox chkTimeAxisMotionAll;
        private GroupBox grpTimeAxisMargin;
        private Label label26;
        private Label label28;
        private ComboBox cbxTimeAxisMargin2;
        private ComboBox cbxTimeAxisMargin1;
        private GroupBox grpTimeAxisAuxGrid;
        private ComboBoxLineStyle cbxTimeAxisAuxGridLineStyle;
        private ComboBoxLineWidth cbxTimeAxisAuxGridLineWidth;
        private Label label23;
        private ComboBoxDisplay cbxTimeAxisAuxGridDisplay;
        private Label label24;
        private Label label25;
        private GroupBox grpTimeAxisGrdiLine;
        private ComboBoxLineStyle cbxTimeAxisGridLineStyle;
        private ComboBoxLineWidth cbxTimeAxisGridLineWidth;
        private Label label22;
        private ComboBoxDisplay cbxTimeAxisGridLineDisplay;
        private Label label20;
        private Label label21;
        private GroupBox grpTimeAxisScaleLabel;
        private GroupBox grpTimeAxisScaleLabelFont;
        private ComboFontStyle cbxTimeAxisScaleLabelFontStyle;
        private ComoboBoxFontSize cbxTimeAxisScaleLabelFontSize;
        private Label label17;
        private Label label18;
        private ComboBox cbxTimeAxisScaleLabelAngle;
        private Label label19;
        private GroupBox grpTimeAxisScaleLine;
        private CheckBox chkTimeAxisScaleAux;
        private ButtonCustomColor btnTimeAxisScaleColor;
        private Label label14;
        private ComboBox cbxTimeAxisScaleDisplayPosition;
        private ComboBoxDisplay cbxTimeAxisScaleDisplay;
        private Label label13;
        private Label label16;
        private GroupBox grpTimeAxisTitle;
        private GroupBox grpTimeAxisTitleFont;
        private ButtonCustomColor btnTimeAxisTitleFontColor;
        private Label label12;
        private ComboFontStyle cbxTimeAxisTitleFontStyle;
        private ComoboBoxFontSize cbxTimeAxisTitleFontSize;
        private Label label9;
        private Label label10;
        private ComboBoxDisplay cbxTimeAxisTitleDisplay;
        private Label label11;
        private GroupBox grpTimeAxis;
        private ComboBox cbxTimeDisplayType;
        private ComboBoxDisplay cbxTimeAxisDisplay;
        private Label label8;
        private Label label7;
        private GroupBox grpValueAxisAction;
        private CheckBox chkValueAxisMotionAll;
        private GroupBox grpValueAxisMargin;
        private Label label27;
        private Label label29;
        private ComboBox cbxValueAxisMargin2;
        private ComboBox cbxValueAxisMargin1;
        private GroupBox grpValueAxisAuxGridLine;
        private ComboBoxLineStyle cbxValueAxisGridLineAuxLineStyle;
        private ComboBoxLineWidth cbxValueAxisGridLineAuxLineWidth;
        private Label label30;
        private ComboBoxDisplay cbxValueAxisGridLineAuxDisplay;
        private Label label31;
        private Label label32;
        private GroupBox grpValueAxisGridLine;
        private ComboBoxLineStyle cbxValueAxisGridLineStyle;
        private ComboBoxLineWidth cbxValueAxisGridLineWidth;
        private Label label33;
        private ComboBoxDisplay cbxValueAxisGridLineDisplay;
        private Label label34;
        private Label label35;
        private GroupBox grpValueAxisScaleLabel;
        private GroupBox groupBox21;
        private ComboFontStyle cbxValueAxisScaleLabelFontStyle;
        private ComoboBoxFontSize cbxValueAxisScaleLabelFontSize;
        private Label label37;
        private Label label38;
        private ComboBox cbxValueAxisScaleLabelAngle;
        private Label label39;
        private GroupBox grpValueAxisScaleLine;
        private CheckBox chkValueAxisScaleAux;
        private ButtonCustomColor btnValueAxisScaleColor;
        private Label label40;
        private ComboBox cbxValueAxisScaleDisplayPosition;
        private ComboBoxDisplay cbxValueAxisScaleDisplay;
        private Label label41;
        private Label label42;
        private GroupBox grpValueAxisTitle;
        private GroupBox grpValueAxisTitleFont;
        private ButtonCustomColor btnValueAxisTitleFontColor;
        private Label label43;
        private ComboFontStyle cbxValueAxisTitleFontStyle;
        private ComoboBoxFontSize cbxValueAxisTitleFontSize;
        private Label label44;
        private Label label45;
        private ComboBoxDisplay cbxValueAxisTitleDisplay;
        private Label label46;
        private GroupBox grpValueAxisDisplay;
        private ComboBox cbxValueAxisDisplayType;
        private ComboBoxDisplay cbxValueAxisDisplay;
        private Label label47;
        private Label label48;
        private GroupBox grpChannelUnit;
        private TextBox tbxChannelCommonChannelDisplay;
        private TextBox tbxChannelCommonChannelModel;
        private Label label53;
        private Label label54;
        private GroupBox grpChannelCommon;
        private GroupBox groupBox27;
        private ButtonCustomColor btnChannelCommonBoldColor;
        private Label label49;
        private ComboBox cbxChannelCommonBoldType;
        private Label label52;
        private CheckBox chkChannelCommonFocus;
        private ComboBoxLineWidth cbxChannelCommonLineWidth;
        private Label label50;
        private Label label51;
        private ComboBox cbxChannelCommonChannel;
        private GroupBox grpCursorTrace;
        private GroupBox grpCursorTraceDisplay;
        private ButtonCustomColor btnCursorTraceDisplayLineColor;
        private Label label58;
        private ComboBoxLineStyle cbxCursorTraceDisplayLineStyle;
        private Label label57;
        private ComboBoxLineWidth cbxCursorTraceDisplayLineWidth;
        private Label label55;
        private ComboBoxDisplay cbxCursorTraceDisplayDisplay;
        private Label label56;
        private ButtonCustomColor btnChannelCommonChannelColor;
        private Label label60;
        private ComboBoxDisplay cbxChannelCommonChannelDisplay;
        private Label label59;
        private GroupBox grpCursorItem;
        private CheckBox chkCursorItemValue;
        private CheckBox chkCursorItemChannelName;
        private CheckBox chkCursorItemModelName;
        private GroupBox grpCursorHAB;
        private GroupBox grpCursorHABAction;
        private CheckBox chkCursorHorizontalABActionCursorValue;
        private GroupBox grpCursorHABDisplay;
        private ButtonCustomColor btnCursorHorizontalABLineColor;
        private Label label65;
        private ComboBoxLineStyle cbxCursorHorizontalABLineStyle;
        private Label label66;
        private ComboBoxLineWidth cbxCursorHorizontalABLineWidth;
        private Label label67;
        private ComboBoxDisplay cbxCursorHorizontalABDisplay;
        private Label label68;
        private GroupBox grpCursorAB;
        private GroupBox grpCursorABAction;
        private CheckBox chkCursorABActionCursorValue;
        private GroupBox grpCursorABDisplay;
        private ButtonCustomColor btnCursorABDisplayLineColor;
        private Label label61;
        private ComboBoxLineStyle cbxCursorABDisplayLineStyle;
        private Label label62;
        private ComboBoxLineWidth cbxCursorABDisplayLineWidth;
        private Label label63;
        private ComboBoxDisplay cbxCursorABDisplayDisplay;
        private Label label64;
        private GroupBox grpCursorTraceAction;
        private CheckBox chkCursorTraceActionCursorValue;
        private GroupBox grpEventTrigger;
        private GroupBox grpEventTriggerDisplay;
        private GroupBox grpEventTriggerDisplayItem;
        private CheckBox chkEventTriggerDisplayHour;
        private CheckBox chkEventTriggerDisplayItemKind;
        private ComboBoxDisplay cbxEventTriggerDisplayDisplay;
        private Label label70;
        private GroupBox grpEventAnalyze;
        private GroupBox grpEventAnalyzeDisplayAction;
        private CheckBox chkEventAnalyzeActionAddComment;
        private CheckBox chkEventAnalyzeActionMouseOverInfo;
        private GroupBox grpEventAnalyzeDisplay;
        private GroupBox grpEventAnalyzeDisplayItem;
        private CheckBox chkEventAnalyzeDisplayItemMargin;
        private CheckBox chkEventAnalyzeDisplayItemChannel;
        private CheckBox chkEventAnalyzeDisplayItemComment;
        private CheckBox chkEventAnalyzeDisplayItemHour;
        private CheckBox chkEventAnalyzeDisplayItemModelName;
        private CheckBox chkEventAnalyzeDisplayItemType;
        private ComboBoxDisplay cbxEventAnalyzeDisplayDisplay;
        private Label label69;
        private GroupBox grpEventAny;
        private GroupBox grpEventAnyDisplayAction;
        private CheckBox chkEventAnyDisplayActionAddComment;
        private CheckBox chkEventAnyDisplayActionMouseOverInfo;
        private GroupBox grpEventAnyDisplay;
        private GroupBox grpEventAnyDisplayItem;
        private CheckBox chkEventAnyDisplayItemComment;
        private CheckBox chkEventAnyDisplayItemHour;
        private ComboBoxDisplay cbxEventAnyDisplayDisplay;
        private Label label72;
        private ButtonCustomColor cbxTimeAxisAuxGridLineColor;
        private Label label36;
        private ButtonCustomColor cbxTimeAxisGridLineColor;
        private Label label15;
        private GroupBox groupBox1;
        private ButtonCustomColor cbxValueAxisAuxGridLineColor;
        private Label label76;
        private ComboBoxLineStyle cbxValueAxisAuxGridLineStyle;
        private ComboBoxLineWidth cbxValueAxisAuxGridLineWidth;
        private Label label71;
        private ComboBoxDisplay cbxValueAxisAuxGridDisplay;
        private Label label73;
        private Label label74;
        private ButtonCustomColor cbxValueAxisGridLineColor;
        private Label label75;
        private ComboBoxLineWidth cbxChannelCommonBoldWidth;
        private Label label77;
        private ComboBox cbxTimeRelativeZeroPos;
        private Label lavelTimeRelativeZeroPos;

        protected override void Dispose(bool disposing) {
            if (disposing && components != null) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent() {
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(FormWaveformDisplaySettings));
            tabControl1 = new TabControl();
            tabPage1 = new TabPage();
            grpGeneralUsageGuide = new GroupBox();
            groupBox6 = new GroupBox();
            cbxGeneralUsageGuideStyle = new ComboFontStyle();
            cbxGeneralUsageGuideSize = new ComoboBoxFontSize();
            label4 = new Label();
            label5 = new Label();
            grpGeneralDisplayItem = new GroupBox();
            chkGeneralUnit = new CheckBox();
            chkGeneralChannelName = new CheckBox();
            chkGeneralModelName = new CheckBox();
            cbxGeneralUsageGuideDisplayArea = new ComboBox();
            label6 = new Label();
            grpGeneralBackground = new GroupBox();
            btnGeneralBackColor = new ButtonCustomColor();
            label1 = new Label();
            grpGeneralDisplay = new GroupBox();
            chkGeneralUsageGuid = new CheckBox();
            chklGeneralDisplayTitle = new CheckBox();
            tabPage2 = new TabPage();
            chkTimeAxisScaleAux = new CheckBox();
            cbxTimeAxisScaleLabelAngle = new ComboBox();
            grpTimeAxisAction = new GroupBox();
            cbxTimeRelativeZeroPos = new ComboBox();
            lavelTimeRelativeZeroPos = new Label();
            chkTimeAxisMotionAll = new CheckBox();
            label19 = new Label();
            grpTimeAxisMargin = new GroupBox();
            label26 = new Label();
            label28 = new Label();
            cbxTimeAxisMargin2 = new ComboBox();
            cbxTimeAxisMargin1 = new ComboBox();
            grpTimeAxisAuxGrid = new GroupBox();
            cbxTimeAxisAuxGridLineColor = new ButtonCustomColor();
            label36 = new Label();
            cbxTimeAxisAuxGridLineStyle = new ComboBoxLineStyle();
            cbxTimeAxisAuxGridLineWidth = new ComboBoxLineWidth();
            label23 = new Label();
            cbxTimeAxisAuxGridDisplay = new ComboBoxDisplay();
            label24 = new Label();
            label25 = new Label();
            grpTimeAxisGrdiLine = new GroupBox();
            cbxTimeAxisGridLineColor = new ButtonCustomColor();
            label15 = new Label();
            cbxTimeAxisGridLineStyle = new ComboBoxLineStyle();
            cbxTimeAxisGridLineWidth = new ComboBoxLineWidth();
            label22 = new Label();
            cbxTimeAxisGridLineDisplay = new ComboBoxDisplay();
            label20 = new Label();
            label21 = new Label();
            grpTimeAxisScaleLabel = new GroupBox();
            grpTimeAxisScaleLabelFont = new GroupBox();
            cbxTimeAxisScaleLabelFontStyle = new ComboFontStyle();
            cbxTimeAxisScaleLabelFontSize = new ComoboBoxFontSize();
            label17 = new Label();
            label18 = new Label();
            grpTimeAxisScaleLine = new GroupBox();
            btnTimeAxisScaleColor = new ButtonCustomColor();
            label14 = new Label();
            cbxTimeAxisScaleDisplayPosition = new ComboBox();
            cbxTimeAxisScaleDisplay = new ComboBoxDisplay();
            label13 = new Label();
            label16 = new Label();
            grpTimeAxisTitle = new GroupBox();
            grpTimeAxisTitleFont = new GroupBox();
            btnTimeAxisTitleFontColor = new ButtonCustomColor();
            label12 = new Label();
            cbxTimeAxisTitleFontStyle = new ComboFontStyle();
            cbxTimeAxisTitleFontSize = new ComoboBoxFontSize();
            label9 = new Label();
            label10 = new Label();
            cbxTimeAxisTitleDisplay = new ComboBoxDisplay();
            label11 = new Label();
            grpTimeAxis = new GroupBox();
            cbxTimeDisplayType = new ComboBox();
            cbxTimeAxisDisplay = new ComboBoxDisplay();
            label8 = new Label();
            label7 = new Label();
            tabPage3 = new TabPage();
            grpValueAxisAction = new GroupBox();
            chkValueAxisMotionAll = new CheckBox();
            grpValueAxisMargin = new GroupBox();
            label27 = new Label();
            label29 = new Label();
            cbxValueAxisMargin2 = new ComboBox();
            cbxValueAxisMargin1 = new ComboBox();
            groupBox1 = new GroupBox();
            cbxValueAxisAuxGridLineColor = new ButtonCustomColor();
            label76 = new Label();
            cbxValueAxisAuxGridLineStyle = new ComboBoxLineStyle();
            cbxValueAxisAuxGridLineWidth = new ComboBoxLineWidth();
            label71 = new Label();
            cbxValueAxisAuxGridDisplay = new ComboBoxDisplay();
            label73 = new Label();
            label74 = new Label();
            grpValueAxisAuxGridLine = new GroupBox();
            cbxValueAxisGridLineAuxLineStyle = new ComboBoxLineStyle();
            cbxValueAxisGridLineAuxLineWidth = new ComboBoxLineWidth();
            label30 = new Label();
            cbxValueAxisGridLineAuxDisplay = new ComboBoxDisplay();
            label31 = new Label();
            label32 = new Label();
            grpValueAxisGridLine = new GroupBox();
            cbxValueAxisGridLineColor = new ButtonCustomColor();
            label75 = new Label();
            cbxValueAxisGridLineStyle = new ComboBoxLineStyle();
            cbxValueAxisGridLineWidth = new ComboBoxLineWidth();
            label33 = new Label();
            cbxValueAxisGridLineDisplay = new ComboBoxDisplay();
            label34 = new Label();
            label35 = new Label();
            grpValueAxisScaleLabel = new GroupBox();
            groupBox21 = new GroupBox();
            cbxValueAxisScaleLabelFontStyle = new ComboFontStyle();
            cbxValueAxisScaleLabelFontSize = new ComoboBoxFontSize();
            label37 = new Label();
            label38 = new Label();
            cbxValueAxisScaleLabelAngle = new ComboBox();
            label39 = new Label();
            grpValueAxisScaleLine = new GroupBox();
            chkValueAxisScaleAux = new CheckBox();
            btnValueAxisScaleColor = new ButtonCustomColor();
            label40 = new Label();
            cbxValueAxisScaleDisplayPosition = new ComboBox();
            cbxValueAxisScaleDisplay = new ComboBoxDisplay();
            label41 = new Label();
            label42 = new Label();
            grpValueAxisTitle = new GroupBox();
            grpValueAxisTitleFont = new GroupBox();
            btnValueAxisTitleFontColor = new ButtonCustomColor();
            label43 = new Label();
            cbxValueAxisTitleFontStyle = new ComboFontStyle();
            cbxValueAxisTitleFontSize = new ComoboBoxFontSize();
            label44 = new Label();
            label45 = new Label();
            cbxValueAxisTitleDisplay = new ComboBoxDisplay();
            label46 = new Label();
            grpValueAxisDisplay = new GroupBox();
            cbxValueAxisDisplayType = new ComboBox();
            cbxValueAxisDisplay = new ComboBoxDisplay();
            label47 = new Label();
            label48 = new Label();
            tabPage4 = new TabPage();
            grpChannelUnit = new GroupBox();
            btnChannelCommonChannelColor = new ButtonCustomColor();
            label60 = new Label();
            label51 = new Label();
            cbxChannelCommonChannelDisplay = new ComboBoxDisplay();
            cbxChannelCommonChannel = new ComboBox();
            label59 = new Label();
            tbxChannelCommonChannelDisplay = new TextBox();
            tbxChannelCommonChannelModel = new TextBox();
            label53 = new Label();
            label54 = new Label();
            grpChannelCommon = new GroupBox();
            groupBox27 = new GroupBox();
            btnChannelCommonBoldColor = new ButtonCustomColor();
            label49 = new Label();
            cbxChannelCommonBoldWidth = new ComboBoxLineWidth();
            label77 = new Label();
            cbxChannelCommonBoldType = new ComboBox();
            label52 = new Label();
            chkChannelCommonFocus = new CheckBox();
            cbxChannelCommonLineWidth = new ComboBoxLineWidth();
            label50 = new Label();
            tabPage5 = new TabPage();
            grpCursorItem = new GroupBox();
            chkCursorItemValue = new CheckBox();
            chkCursorItemChannelName = new CheckBox();
            chkCursorItemModelName = new CheckBox();
            grpCursorHAB = new GroupBox();
            grpCursorHABAction = new GroupBox();
            chkCursorHorizontalABActionCursorValue = new CheckBox();
            grpCursorHABDisplay = new GroupBox();
            btnCursorHorizontalABLineColor = new ButtonCustomColor();
            label65 = new Label();
            cbxCursorHorizontalABLineStyle = new ComboBoxLineStyle();
            label66 = new Label();
            cbxCursorHorizontalABLineWidth = new ComboBoxLineWidth();
            label67 = new Label();
            cbxCursorHorizontalABDisplay = new ComboBoxDisplay();
            label68 = new Label();
            grpCursorAB = new GroupBox();
            grpCursorABAction = new GroupBox();
            chkCursorABActionCursorValue = new CheckBox();
            grpCursorABDisplay = new GroupBox();
            btnCursorABDisplayLineColor = new ButtonCustomColor();
            label61 = new Label();
            cbxCursorABDisplayLineStyle = new ComboBoxLineStyle();
            label62 = new Label();
            cbxCursorABDisplayLineWidth = new ComboBoxLineWidth();
            label63 = new Label();
            cbxCursorABDisplayDisplay = new ComboBoxDisplay();
            label64 = new Label();
            grpCursorTrace = new GroupBox();
            grpCursorTraceAction = new GroupBox();
            chkCursorTraceActionCursorValue = new CheckBox();
            grpCursorTraceDisplay = new GroupBox();
            btnCursorTraceDisplayLineColor = new ButtonCustomColor();
            label58 = new Label();
            cbxCursorTraceDisplayLineStyle = new ComboBoxLineStyle();
            label57 = new Label();
            cbxCursorTraceDisplayLineWidth = new ComboBoxLineWidth();
            label55 = new Label();
            cbxCursorTraceDisplayDisplay = new ComboBoxDisplay();
            label56 = new Label();
            tabPage6 = new TabPage();
            grpEventTrigger = new GroupBox();
            grpEventTriggerDisplay = new GroupBox();
            grpEventTriggerDisplayItem = new GroupBox();
            chkEventTriggerDisplayHour = new CheckBox();
            chkEventTriggerDisplayItemKind = new CheckBox();
            cbxEventTriggerDisplayDisplay = new ComboBoxDisplay();
            label70 = new Label();
            grpEventAnalyze = new GroupBox();
            grpEventAnalyzeDisplayAction = new GroupBox();
            chkEventAnalyzeActionAddComment = new CheckBox();
            chkEventAnalyzeActionMouseOverInfo = new CheckBox();
            grpEventAnalyzeDisplay = new GroupBox();
            grpEventAnalyzeDisplayItem = new GroupBox();
            chkEventAnalyzeDisplayItemMargin = new CheckBox();
            chkEventAnalyzeDisplayItemChannel = new CheckBox();
            chkEventAnalyzeDisplayItemComment = new CheckBox();
            chkEventAnalyzeDisplayItemHour = new CheckBox();
            chkEventAnalyzeDisplayItemModelName = new CheckBox();
            chkEventAnalyzeDisplayItemType = new CheckBox();
            cbxEventAnalyzeDisplayDisplay = new ComboBoxDisplay();
            label69 = new Label();
            grpEventAny = new GroupBox();
            grpEventAnyDisplayAction = new GroupBox();
            chkEventAnyDisplayActionAddComment = new CheckBox();
            chkEventAnyDisplayActionMouseOverInfo = new CheckBox();
            grpEventAnyDisplay = new GroupBox();
            grpEventAnyDisplayItem = new GroupBox();
            chkEventAnyDisplayItemComment = new CheckBox();
            chkEventAnyDisplayItemHour = new CheckBox();
            cbxEventAnyDisplayDisplay = new ComboBoxDisplay();
            label72 = new Label();
            btnCancel = new Button();
            btnApply = new Button();
            btnOK = new Button();
            tabControl1.SuspendLayout();
            tabPage1.SuspendLayout();
            grpGeneralUsageGuide.SuspendLayout();
            groupBox6.SuspendLayout();
            grpGeneralDisplayItem.SuspendLayout();
            grpGeneralBackground.SuspendLayout();
            grpGeneralDisplay.SuspendLayout();
            tabPage2.SuspendLayout();
            grpTimeAxisAction.SuspendLayout();
            grpTimeAxisMargin.SuspendLayout();
            grpTimeAxisAuxGrid.SuspendLayout();
            grpTimeAxisGrdiLine.SuspendLayout();
            grpTimeAxisScaleLabel.SuspendLayout();
            grpTimeAxisScaleLabelFont.SuspendLayout();
            grpTimeAxisScaleLine.SuspendLayout();
            grpTimeAxisTitle.SuspendLayout();
            grpTimeAxisTitleFont.SuspendLayout();
            grpTimeAxis.SuspendLayout();
            tabPage3.SuspendLayout();
            grpValueAxisAction.SuspendLayout();
            grpValueAxisMargin.SuspendLayout();
            groupBox1.SuspendLayout();
            grpValueAxisAuxGridLine.SuspendLayout();
            grpValueAxisGridLine.SuspendLayout();
            grpValueAxisScaleLabel.SuspendLayout();
            groupBox21.SuspendLayout();
            grpValueAxisScaleLine.SuspendLayout();
            grpValueAxisTitle.SuspendLayout();
            grpValueAxisTitleFont.SuspendLayout();
            grpValueAxisDisplay.SuspendLayout();
            tabPage4.SuspendLayout();
            grpChannelUnit.SuspendLayout();
            grpChannelCommon.SuspendLayout();
            groupBox27.SuspendLayout();
            tabPage5.SuspendLayout();
            grpCursorItem.SuspendLayout();
            grpCursorHAB.SuspendLayout();
            grpCursorHABAction.SuspendLayout();
            grpCursorHABDisplay.SuspendLayout();
            grpCursorAB.SuspendLayout();
            grpCursorABAction.SuspendLayout();
            grpCursorABDisplay.SuspendLayout();
            grpCursorTrace.SuspendLayout();
            grpCursorTraceAction.SuspendLayout();
            grpCursorTraceDisplay.SuspendLayout();
            tabPage6.SuspendLayout();
            grpEventTrigger.SuspendLayout();
            grpEventTriggerDisplay.SuspendLayout();
            grpEventTriggerDisplayItem.SuspendLayout();
            grpEventAnalyze.SuspendLayout();
            grpEventAnalyzeDisplayAction.SuspendLayout();
            grpEventAnalyzeDisplay.SuspendLayout();
            grpEventAnalyzeDisplayItem.SuspendLayout();
            grpEventAny.SuspendLayout();
            grpEventAnyDisplayAction.SuspendLayout();
            grpEventAnyDisplay.SuspendLayout();
            grpEventAnyDisplayItem.SuspendLayout();
            SuspendLayout();
            // 
            // tabControl1
            // 
            resources.ApplyResources(tabControl1, "tabControl1");
            tabControl1.Controls.Add(tabPage1);
            tabControl1.Controls.Add(tabPage2);
            tabControl1.Controls.Add(tabPage3);
            tabControl1.Controls.Add(tabPage4);
            tabControl1.Controls.Add(tabPage5);
            tabControl1.Controls.Add(tabPage6);
            tabControl1.Name = "tabControl1";
            tabControl1.SelectedIndex = 0;
            // 
            // tabPage1
            // 
            resources.ApplyResources(tabPage1, "tabPage1");
            tabPage1.Controls.Add(grpGeneralUsageGuide);
            tabPage1.Controls.Add(grpGeneralBackground);
            tabPage1.Controls.Add(grpGeneralDisplay);
            tabPage1.Name = "tabPage1";
            tabPage1.UseVisualStyleBackColor = true;
            // 
            // grpGeneralUsageGuide
            // 
            resources.ApplyResources(grpGeneralUsageGuide, "grpGeneralUsageGuide");
            grpGeneralUsageGuide.Controls.Add(groupBox6);
            grpGeneralUsageGuide.Controls.Add(grpGeneralDisplayItem);
            grpGeneralUsageGuide.Controls.Add(cbxGeneralUsageGuideDisplayArea);
            grpGeneralUsageGuide.Controls.Add(label6);
            grpGeneralUsageGuide.Name = "grpGeneralUsageGuide";
            grpGeneralUsageGuide.TabStop = false;
            // 
            // groupBox6
            // 
            resources.ApplyResources(groupBox6, "groupBox6");
            groupBox6.Controls.Add(cbxGeneralUsageGuideStyle);
            groupBox6.Controls.Add(cbxGeneralUsageGuideSize);
            groupBox6.Controls.Add(label4);
            groupBox6.Controls.Add(label5);
            groupBox6.Name = "groupBox6";
            groupBox6.TabStop = false;
            // 
            // cbxGeneralUsageGuideStyle
            // 
            cbxGeneralUsageGuideStyle.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxGeneralUsageGuideStyle.FormattingEnabled = true;
            resources.ApplyResources(cbxGeneralUsageGuideStyle, "cbxGeneralUsageGuideStyle");
            cbxGeneralUsageGuideStyle.Name = "cbxGeneralUsageGuideStyle";
            // 
            // cbxGeneralUsageGuideSize
            // 
            cbxGeneralUsageGuideSize.AutoAdd = false;
            cbxGeneralUsageGuideSize.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxGeneralUsageGuideSize.FormattingEnabled = true;
            resources.ApplyResources(cbxGeneralUsageGuideSize, "cbxGeneralUsageGuideSize");
            cbxGeneralUsageGuideSize.Name = "cbxGeneralUsageGuideSize";
            cbxGeneralUsageGuideSize.Value = 0;
            // 
            // label4
            // 
            resources.ApplyResources(label4, "label4");
            label4.Name = "label4";
            // 
            // label5
            // 
            resources.ApplyResources(label5, "label5");
            label5.Name = "label5";
            // 
            // grpGeneralDisplayItem
            // 
            resources.ApplyResources(grpGeneralDisplayItem, "grpGeneralDisplayItem");
            grpGeneralDisplayItem.Controls.Add(chkGeneralUnit);
            grpGeneralDisplayItem.Controls.Add(chkGeneralChannelName);
            grpGeneralDisplayItem.Controls.Add(chkGeneralModelName);
            grpGeneralDisplayItem.Name = "grpGeneralDisplayItem";
            grpGeneralDisplayItem.TabStop = false;
            // 
            // chkGeneralUnit
            // 
            resources.ApplyResources(chkGeneralUnit, "chkGeneralUnit");
            chkGeneralUnit.Name = "chkGeneralUnit";
            chkGeneralUnit.UseVisualStyleBackColor = true;
            // 
            // chkGeneralChannelName
            // 
            resources.ApplyResources(chkGeneralChannelName, "chkGeneralChannelName");
            chkGeneralChannelName.Name = "chkGeneralChannelName";
            chkGeneralChannelName.UseVisualStyleBackColor = true;
            // 
            // chkGeneralModelName
            // 
            resources.ApplyResources(chkGeneralModelName, "chkGeneralModelName");
            chkGeneralModelName.Name = "chkGeneralModelName";
            chkGeneralModelName.UseVisualStyleBackColor = true;
            // 
            // cbxGeneralUsageGuideDisplayArea
            // 
            cbxGeneralUsageGuideDisplayArea.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxGeneralUsageGuideDisplayArea.FormattingEnabled = true;
            cbxGeneralUsageGuideDisplayArea.Items.AddRange(new object[] {
                resources.GetString("cbxGeneralUsageGuideDisplayArea.Items"),
                resources.GetString("cbxGeneralUsageGuideDisplayArea.Items1")});
            resources.ApplyResources(cbxGeneralUsageGuideDisplayArea, "cbxGeneralUsageGuideDisplayArea");
            cbxGeneralUsageGuideDisplayArea.Name = "cbxGeneralUsageGuideDisplayArea";
            // 
            // label6
            // 
            resources.ApplyResources(label6, "label6");
            label6.Name = "label6";
            // 
            // grpGeneralBackground
            // 
            resources.ApplyResources(grpGeneralBackground, "grpGeneralBackground");
            grpGeneralBackground.Controls.Add(btnGeneralBackColor);
            grpGeneralBackground.Controls.Add(label1);
            grpGeneralBackground.Name = "grpGeneralBackground";
            grpGeneralBackground.TabStop = false;
            // 
            // btnGeneralBackColor
            // 
            btnGeneralBackColor.Automatic = Resources.TS_TXT_COMMON_AUTO;
            btnGeneralBackColor.Color = Color.FromArgb(255, 255, 255);
            btnGeneralBackColor.ColorText = "FFFFFF";
            resources.ApplyResources(btnGeneralBackColor, "btnGeneralBackColor");
            btnGeneralBackColor.MoreColors = Resources.TS_TXT_COMMON_OTHER_COLOR;
            btnGeneralBackColor.Name = "btnGeneralBackColor";
            // 
            // label1
            // 
            resources.ApplyResources(label1, "label1");
            label1.Name = "label1";
            // 
            // grpGeneralDisplay
            // 
            resources.ApplyResources(grpGeneralDisplay, "grpGeneralDisplay");
            grpGeneralDisplay.Controls.Add(chkGeneralUsageGuid);
            grpGeneralDisplay.Controls.Add(chklGeneralDisplayTitle);
            grpGeneralDisplay.Name = "grpGeneralDisplay";
            grpGeneralDisplay.TabStop = false;
            // 
            // chkGeneralUsageGuid
            // 
            resources.ApplyResources(chkGeneralUsageGuid, "chkGeneralUsageGuid");
            chkGeneralUsageGuid.Name = "chkGeneralUsageGuid";
            chkGeneralUsageGuid.UseVisualStyleBackColor = true;
            chkGeneralUsageGuid.CheckedChanged += new EventHandler(ChkGeneralUsageGuid_CheckedChanged);
            // 
            // chklGeneralDisplayTitle
            // 
            resources.ApplyResources(chklGeneralDisplayTitle, "chklGeneralDisplayTitle");
            chklGeneralDisplayTitle.Name = "chklGeneralDisplayTitle";
            chklGeneralDisplayTitle.UseVisualStyleBackColor = true;
            chklGeneralDisplayTitle.CheckedChanged += new EventHandler(ChklGeneralDisplayTitle_CheckedChanged);
            // 
            // tabPage2
            // 
            resources.ApplyResources(tabPage2, "tabPage2");
            tabPage2.Controls.Add(chkTimeAxisScaleAux);
            tabPage2.Controls.Add(cbxTimeAxisScaleLabelAngle);
            tabPage2.Controls.Add(grpTimeAxisAction);
            tabPage2.Controls.Add(label19);
            tabPage2.Controls.Add(grpTimeAxisMargin);
            tabPage2.Controls.Add(grpTimeAxisAuxGrid);
            tabPage2.Controls.Add(grpTimeAxisGrdiLine);
            tabPage2.Controls.Add(grpTimeAxisScaleLabel);
            tabPage2.Controls.Add(grpTimeAxisScaleLine);
            tabPage2.Controls.Add(grpTimeAxisTitle);
            tabPage2.Controls.Add(grpTimeAxis);
            tabPage2.Name = "tabPage2";
            tabPage2.UseVisualStyleBackColor = true;
            // 
            // chkTimeAxisScaleAux
            // 
            resources.ApplyResources(chkTimeAxisScaleAux, "chkTimeAxisScaleAux");
            chkTimeAxisScaleAux.Name = "chkTimeAxisScaleAux";
            chkTimeAxisScaleAux.UseVisualStyleBackColor = true;
            // 
            // cbxTimeAxisScaleLabelAngle
            // 
            cbxTimeAxisScaleLabelAngle.DropDownStyle = ComboBoxStyle.DropDownList;
            resources.ApplyResources(cbxTimeAxisScaleLabelAngle, "cbxTimeAxisScaleLabelAngle");
            cbxTimeAxisScaleLabelAngle.FormattingEnabled = true;
            cbxTimeAxisScaleLabelAngle.Items.AddRange(new object[] {
                resources.GetString("cbxTimeAxisScaleLabelAngle.Items"),
                resources.GetString("cbxTimeAxisScaleLabelAngle.Items1"),
                resources.GetString("cbxTimeAxisScaleLabelAngle.Items2"),
                resources.GetString("cbxTimeAxisScaleLabelAngle.Items3"),
                resources.GetString("cbxTimeAxisScaleLabelAngle.Items4")});
            cbxTimeAxisScaleLabelAngle.Name = "cbxTimeAxisScaleLabelAngle";
            // 
            // grpTimeAxisAction
            // 
            resources.ApplyResources(grpTimeAxisAction, "grpTimeAxisAction");
            grpTimeAxisAction.Controls.Add(cbxTimeRelativeZeroPos);
            grpTimeAxisAction.Controls.Add(lavelTimeRelativeZeroPos);
            grpTimeAxisAction.Controls.Add(chkTimeAxisMotionAll);
            grpTimeAxisAction.Name = "grpTimeAxisAction";
            grpTimeAxisAction.TabStop = false;
            // 
            // cbxTimeRelativeZeroPos
            // 
            cbxTimeRelativeZeroPos.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxTimeRelativeZeroPos.FormattingEnabled = true;
            cbxTimeRelativeZeroPos.Items.AddRange(new object[] {
                resources.GetString("cbxTimeRelativeZeroPos.Items"),
                resources.GetString("cbxTimeRelativeZeroPos.Items1")});
            resources.ApplyResources(cbxTimeRelativeZeroPos, "cbxTimeRelativeZeroPos");
            cbxTimeRelativeZeroPos.Name = "cbxTimeRelativeZeroPos";
            // 
            // lavelTimeRelativeZeroPos
            // 
            resources.ApplyResources(lavelTimeRelativeZeroPos, "lavelTimeRelativeZeroPos");
            lavelTimeRelativeZeroPos.Name = "lavelTimeRelativeZeroPos";
            // 
            // chkTimeAxisMotionAll
            // 
            resources.ApplyResources(chkTimeAxisMotionAll, "chkTimeAxisMotionAll");
            chkTimeAxisMotionAll.Name = "chkTimeAxisMotionAll";
            chkTimeAxisMotionAll.UseVisualStyleBackColor = true;
            // 
            // label19
            // 
            resources.ApplyResources(label19, "label19");
            label19.Name = "label19";
            // 
            // grpTimeAxisMargin
            // 
            resources.ApplyResources(grpTimeAxisMargin, "grpTimeAxisMargin");
            grpTimeAxisMargin.Controls.Add(label26);
            grpTimeAxisMargin.Controls.Add(label28);
            grpTimeAxisMargin.Controls.Add(cbxTimeAxisMargin2);
            grpTimeAxisMargin.Controls.Add(cbxTimeAxisMargin1);
            grpTimeAxisMargin.Name = "grpTimeAxisMargin";
            grpTimeAxisMargin.TabStop = false;
            // 
            // label26
            // 
            label26.AutoEllipsis = true;
            resources.ApplyResources(label26, "label26");
            label26.Name = "label26";
            // 
            // label28
            // 
            label28.AutoEllipsis = true;
            resources.ApplyResources(label28, "label28");
            label28.Name = "label28";
            // 
            // cbxTimeAxisMargin2
            // 
            cbxTimeAxisMargin2.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxTimeAxisMargin2.FormattingEnabled = true;
            resources.ApplyResources(cbxTimeAxisMargin2, "cbxTimeAxisMargin2");
            cbxTimeAxisMargin2.Name = "cbxTimeAxisMargin2";
            // 
            // cbxTimeAxisMargin1
            // 
            cbxTimeAxisMargin1.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxTimeAxisMargin1.FormattingEnabled = true;
            resources.ApplyResources(cbxTimeAxisMargin1, "cbxTimeAxisMargin1");
            cbxTimeAxisMargin1.Name = "cbxTimeAxisMargin1";
            // 
            // grpTimeAxisAuxGrid
            // 
            resources.ApplyResources(grpTimeAxisAuxGrid, "grpTimeAxisAuxGrid");
            grpTimeAxisAuxGrid.Controls.Add(cbxTimeAxisAuxGridLineColor);
            grpTimeAxisAuxGrid.Controls.Add(label36);
            grpTimeAxisAuxGrid.Controls.Add(cbxTimeAxisAuxGridLineStyle);
            grpTimeAxisAuxGrid.Controls.Add(cbxTimeAxisAuxGridLineWidth);
            grpTimeAxisAuxGrid.Controls.Add(label23);
            grpTimeAxisAuxGrid.Controls.Add(cbxTimeAxisAuxGridDisplay);
            grpTimeAxisAuxGrid.Controls.Add(label24);
            grpTimeAxisAuxGrid.Controls.Add(label25);
            grpTimeAxisAuxGrid.Name = "grpTimeAxisAuxGrid";
            grpTimeAxisAuxGrid.TabStop = false;
            // 
            // cbxTimeAxisAuxGridLineColor
            // 
            cbxTimeAxisAuxGridLineColor.Automatic = Resources.TS_TXT_COMMON_AUTO;
            cbxTimeAxisAuxGridLineColor.Color = Color.FromArgb(0, 0, 0);
            cbxTimeAxisAuxGridLineColor.ColorText = "000000";
            resources.ApplyResources(cbxTimeAxisAuxGridLineColor, "cbxTimeAxisAuxGridLineColor");
            cbxTimeAxisAuxGridLineColor.MoreColors = Resources.TS_TXT_COMMON_OTHER_COLOR;
            cbxTimeAxisAuxGridLineColor.Name = "cbxTimeAxisAuxGridLineColor";
            // 
            // label36
            // 
            resources.ApplyResources(label36, "label36");
            label36.Name = "label36";
            // 
            // cbxTimeAxisAuxGridLineStyle
            // 
            cbxTimeAxisAuxGridLineStyle.DrawMode = DrawMode.OwnerDrawFixed;
            cbxTimeAxisAuxGridLineStyle.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxTimeAxisAuxGridLineStyle.FormattingEnabled = true;
            resources.ApplyResources(cbxTimeAxisAuxGridLineStyle, "cbxTimeAxisAuxGridLineStyle");
            cbxTimeAxisAuxGridLineStyle.Name = "cbxTimeAxisAuxGridLineStyle";
            cbxTimeAxisAuxGridLineStyle.Value = 8;
            // 
            // cbxTimeAxisAuxGridLineWidth
            // 
            cbxTimeAxisAuxGridLineWidth.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxTimeAxisAuxGridLineWidth.FormattingEnabled = true;
            resources.ApplyResources(cbxTimeAxisAuxGridLineWidth, "cbxTimeAxisAuxGridLineWidth");
            cbxTimeAxisAuxGridLineWidth.Name = "cbxTimeAxisAuxGridLineWidth";
            cbxTimeAxisAuxGridLineWidth.Value = 0;
            // 
            // label23
            // 
            resources.ApplyResources(label23, "label23");
            label23.Name = "label23";
            // 
            // cbxTimeAxisAuxGridDisplay
            // 
            cbxTimeAxisAuxGridDisplay.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxTimeAxisAuxGridDisplay.FormattingEnabled = true;
            resources.ApplyResources(cbxTimeAxisAuxGridDisplay, "cbxTimeAxisAuxGridDisplay");
            cbxTimeAxisAuxGridDisplay.Name = "cbxTimeAxisAuxGridDisplay";
            cbxTimeAxisAuxGridDisplay.SelectedIndexChanged += new EventHandler(CmbTimeAxisDisplay_SelectedIndexChanged);
            // 
            // label24
            // 
            resources.ApplyResources(label24, "label24");
            label24.Name = "label24";
            // 
            // label25
            // 
            resources.ApplyResources(label25, "label25");
            label25.Name = "label25";
            // 
            // grpTimeAxisGrdiLine
            // 
            resources.ApplyResources(grpTimeAxisGrdiLine, "grpTimeAxisGrdiLine");
            grpTimeAxisGrdiLine.Controls.Add(cbxTimeAxisGridLineColor);
            grpTimeAxisGrdiLine.Controls.Add(label15);
            grpTimeAxisGrdiLine.Controls.Add(cbxTimeAxisGridLineStyle);
            grpTimeAxisGrdiLine.Controls.Add(cbxTimeAxisGridLineWidth);
            grpTimeAxisGrdiLine.Controls.Add(label22);
            grpTimeAxisGrdiLine.Controls.Add(cbxTimeAxisGridLineDisplay);
            grpTimeAxisGrdiLine.Controls.Add(label20);
            grpTimeAxisGrdiLine.Controls.Add(label21);
            grpTimeAxisGrdiLine.Name = "grpTimeAxisGrdiLine";
            grpTimeAxisGrdiLine.TabStop = false;
            // 
            // cbxTimeAxisGridLineColor
            // 
            cbxTimeAxisGridLineColor.Automatic = Resources.TS_TXT_COMMON_AUTO;
            cbxTimeAxisGridLineColor.Color = Color.FromArgb(0, 0, 0);
            cbxTimeAxisGridLineColor.ColorText = "000000";
            resources.ApplyResources(cbxTimeAxisGridLineColor, "cbxTimeAxisGridLineColor");
            cbxTimeAxisGridLineColor.MoreColors = Resources.TS_TXT_COMMON_OTHER_COLOR;
            cbxTimeAxisGridLineColor.Name = "cbxTimeAxisGridLineColor";
            // 
            // label15
            // 
            resources.ApplyResources(label15, "label15");
            label15.Name = "label15";
            // 
            // cbxTimeAxisGridLineStyle
            // 
            cbxTimeAxisGridLineStyle.DrawMode = DrawMode.OwnerDrawFixed;
            cbxTimeAxisGridLineStyle.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxTimeAxisGridLineStyle.FormattingEnabled = true;
            resources.ApplyResources(cbxTimeAxisGridLineStyle, "cbxTimeAxisGridLineStyle");
            cbxTimeAxisGridLineStyle.Name = "cbxTimeAxisGridLineStyle";
            cbxTimeAxisGridLineStyle.Value = 8;
            // 
            // cbxTimeAxisGridLineWidth
            // 
            cbxTimeAxisGridLineWidth.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxTimeAxisGridLineWidth.FormattingEnabled = true;
            resources.ApplyResources(cbxTimeAxisGridLineWidth, "cbxTimeAxisGridLineWidth");
            cbxTimeAxisGridLineWidth.Name = "cbxTimeAxisGridLineWidth";
            cbxTimeAxisGridLineWidth.Value = 0;
            // 
            // label22
            // 
            resources.ApplyResources(label22, "label22");
            label22.Name = "label22";
            // 
            // cbxTimeAxisGridLineDisplay
            // 
            cbxTimeAxisGridLineDisplay.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxTimeAxisGridLineDisplay.FormattingEnabled = true;
            resources.ApplyResources(cbxTimeAxisGridLineDisplay, "cbxTimeAxisGridLineDisplay");
            cbxTimeAxisGridLineDisplay.Name = "cbxTimeAxisGridLineDisplay";
            cbxTimeAxisGridLineDisplay.SelectedIndexChanged += new EventHandler(CmbTimeAxisDisplay_SelectedIndexChanged);
            // 
            // label20
            // 
            resources.ApplyResources(label20, "label20");
            label20.Name = "label20";
            // 
            // label21
            // 
            resources.ApplyResources(label21, "label21");
            label21.Name = "label21";
            // 
            // grpTimeAxisScaleLabel
            // 
            resources.ApplyResources(grpTimeAxisScaleLabel, "grpTimeAxisScaleLabel");
            grpTimeAxisScaleLabel.Controls.Add(grpTimeAxisScaleLabelFont);
            grpTimeAxisScaleLabel.Name = "grpTimeAxisScaleLabel";
            grpTimeAxisScaleLabel.TabStop = false;
            // 
            // grpTimeAxisScaleLabelFont
            // 
            resources.ApplyResources(grpTimeAxisScaleLabelFont, "grpTimeAxisScaleLabelFont");
            grpTimeAxisScaleLabelFont.Controls.Add(cbxTimeAxisScaleLabelFontStyle);
            grpTimeAxisScaleLabelFont.Controls.Add(cbxTimeAxisScaleLabelFontSize);
            grpTimeAxisScaleLabelFont.Controls.Add(label17);
            grpTimeAxisScaleLabelFont.Controls.Add(label18);
            grpTimeAxisScaleLabelFont.Name = "grpTimeAxisScaleLabelFont";
            grpTimeAxisScaleLabelFont.TabStop = false;
            // 
            // cbxTimeAxisScaleLabelFontStyle
            // 
            cbxTimeAxisScaleLabelFontStyle.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxTimeAxisScaleLabelFontStyle.FormattingEnabled = true;
            resources.ApplyResources(cbxTimeAxisScaleLabelFontStyle, "cbxTimeAxisScaleLabelFontStyle");
            cbxTimeAxisScaleLabelFontStyle.Name = "cbxTimeAxisScaleLabelFontStyle";
            // 
            // cbxTimeAxisScaleLabelFontSize
            // 
            cbxTimeAxisScaleLabelFontSize.AutoAdd = true;
            cbxTimeAxisScaleLabelFontSize.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxTimeAxisScaleLabelFontSize.FormattingEnabled = true;
            resources.ApplyResources(cbxTimeAxisScaleLabelFontSize, "cbxTimeAxisScaleLabelFontSize");
            cbxTimeAxisScaleLabelFontSize.Name = "cbxTimeAxisScaleLabelFontSize";
            cbxTimeAxisScaleLabelFontSize.Value = 0;
            // 
            // label17
            // 
            resources.ApplyResources(label17, "label17");
            label17.Name = "label17";
            // 
            // label18
            // 
            resources.ApplyResources(label18, "label18");
            label18.Name = "label18";
            // 
            // grpTimeAxisScaleLine
            // 
            resources.ApplyResources(grpTimeAxisScaleLine, "grpTimeAxisScaleLine");
            grpTimeAxisScaleLine.Controls.Add(btnTimeAxisScaleColor);
            grpTimeAxisScaleLine.Controls.Add(label14);
            grpTimeAxisScaleLine.Controls.Add(cbxTimeAxisScaleDisplayPosition);
            grpTimeAxisScaleLine.Controls.Add(cbxTimeAxisScaleDisplay);
            grpTimeAxisScaleLine.Controls.Add(label13);
            grpTimeAxisScaleLine.Controls.Add(label16);
            grpTimeAxisScaleLine.Name = "grpTimeAxisScaleLine";
            grpTimeAxisScaleLine.TabStop = false;
            // 
            // btnTimeAxisScaleColor
            // 
            btnTimeAxisScaleColor.Automatic = Resources.TS_TXT_COMMON_AUTO;
            btnTimeAxisScaleColor.Color = Color.FromArgb(0, 0, 0);
            btnTimeAxisScaleColor.ColorText = "000000";
            resources.ApplyResources(btnTimeAxisScaleColor, "btnTimeAxisScaleColor");
            btnTimeAxisScaleColor.MoreColors = Resources.TS_TXT_COMMON_OTHER_COLOR;
            btnTimeAxisScaleColor.Name = "btnTimeAxisScaleColor";
            // 
            // label14
            // 
            resources.ApplyResources(label14, "label14");
            label14.Name = "label14";
            // 
            // cbxTimeAxisScaleDisplayPosition
            // 
            cbxTimeAxisScaleDisplayPosition.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxTimeAxisScaleDisplayPosition.FormattingEnabled = true;
            cbxTimeAxisScaleDisplayPosition.Items.AddRange(new object[] {
                resources.GetString("cbxTimeAxisScaleDisplayPosition.Items"),
                resources.GetString("cbxTimeAxisScaleDisplayPosition.Items1"),
                resources.GetString("cbxTimeAxisScaleDisplayPosition.Items2")});
            resources.ApplyResources(cbxTimeAxisScaleDisplayPosition, "cbxTimeAxisScaleDisplayPosition");
            cbxTimeAxisScaleDisplayPosition.Name = "cbxTimeAxisScaleDisplayPosition";
            // 
            // cbxTimeAxisScaleDisplay
            // 
            cbxTimeAxisScaleDisplay.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxTimeAxisScaleDisplay.FormattingEnabled = true;
            resources.ApplyResources(cbxTimeAxisScaleDisplay, "cbxTimeAxisScaleDisplay");
            cbxTimeAxisScaleDisplay.Name = "cbxTimeAxisScaleDisplay";
            cbxTimeAxisScaleDisplay.SelectedIndexChanged += new EventHandler(CmbTimeAxisDisplay_SelectedIndexChanged);
            // 
            // label13
            // 
            resources.ApplyResources(label13, "label13");
            label13.Name = "label13";
            // 
            // label16
            // 
            resources.ApplyResources(label16, "label16");
            label16.Name = "label16";
            // 
            // grpTimeAxisTitle
            // 
            resources.ApplyResources(grpTimeAxisTitle, "grpTimeAxisTitle");
            grpTimeAxisTitle.Controls.Add(grpTimeAxisTitleFont);
            grpTimeAxisTitle.Controls.Add(cbxTimeAxisTitleDisplay);
            grpTimeAxisTitle.Controls.Add(label11);
            grpTimeAxisTitle.Name = "grpTimeAxisTitle";
            grpTimeAxisTitle.TabStop = false;
            // 
            // grpTimeAxisTitleFont
            // 
            resources.ApplyResources(grpTimeAxisTitleFont, "grpTimeAxisTitleFont");
            grpTimeAxisTitleFont.Controls.Add(btnTimeAxisTitleFontColor);
            grpTimeAxisTitleFont.Controls.Add(label12);
            grpTimeAxisTitleFont.Controls.Add(cbxTimeAxisTitleFontStyle);
            grpTimeAxisTitleFont.Controls.Add(cbxTimeAxisTitleFontSize);
            grpTimeAxisTitleFont.Controls.Add(label9);
            grpTimeAxisTitleFont.Controls.Add(label10);
            grpTimeAxisTitleFont.Name = "grpTimeAxisTitleFont";
            grpTimeAxisTitleFont.TabStop = false;
            // 
            // btnTimeAxisTitleFontColor
            // 
            btnTimeAxisTitleFontColor.Automatic = Resources.TS_TXT_COMMON_AUTO;
            btnTimeAxisTitleFontColor.Color = Color.FromArgb(0, 0, 0);
            btnTimeAxisTitleFontColor.ColorText = "000000";
            resources.ApplyResources(btnTimeAxisTitleFontColor, "btnTimeAxisTitleFontColor");
            btnTimeAxisTitleFontColor.MoreColors = Resources.TS_TXT_COMMON_OTHER_COLOR;
            btnTimeAxisTitleFontColor.Name = "btnTimeAxisTitleFontColor";
            // 
            // label12
            // 
            resources.ApplyResources(label12, "label12");
            label12.Name = "label12";
            // 
            // cbxTimeAxisTitleFontStyle
            // 
            cbxTimeAxisTitleFontStyle.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxTimeAxisTitleFontStyle.FormattingEnabled = true;
            resources.ApplyResources(cbxTimeAxisTitleFontStyle, "cbxTimeAxisTitleFontStyle");
            cbxTimeAxisTitleFontStyle.Name = "cbxTimeAxisTitleFontStyle";
            // 
            // cbxTimeAxisTitleFontSize
            // 
            cbxTimeAxisTitleFontSize.AutoAdd = true;
            cbxTimeAxisTitleFontSize.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxTimeAxisTitleFontSize.FormattingEnabled = true;
            resources.ApplyResources(cbxTimeAxisTitleFontSize, "cbxTimeAxisTitleFontSize");
            cbxTimeAxisTitleFontSize.Name = "cbxTimeAxisTitleFontSize";
            cbxTimeAxisTitleFontSize.Value = 0;
            // 
            // label9
            // 
            resources.ApplyResources(label9, "label9");
            label9.Name = "label9";
            // 
            // label10
            // 
            resources.ApplyResources(label10, "label10");
            label10.Name = "label10";
            // 
            // cbxTimeAxisTitleDisplay
            // 
            cbxTimeAxisTitleDisplay.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxTimeAxisTitleDisplay.FormattingEnabled = true;
            resources.ApplyResources(cbxTimeAxisTitleDisplay, "cbxTimeAxisTitleDisplay");
            cbxTimeAxisTitleDisplay.Name = "cbxTimeAxisTitleDisplay";
            cbxTimeAxisTitleDisplay.SelectedIndexChanged += new EventHandler(CmbTimeAxisDisplay_SelectedIndexChanged);
            // 
            // label11
            // 
            resources.ApplyResources(label11, "label11");
            label11.Name = "label11";
            // 
            // grpTimeAxis
            // 
            resources.ApplyResources(grpTimeAxis, "grpTimeAxis");
            grpTimeAxis.Controls.Add(cbxTimeDisplayType);
            grpTimeAxis.Controls.Add(cbxTimeAxisDisplay);
            grpTimeAxis.Controls.Add(label8);
            grpTimeAxis.Controls.Add(label7);
            grpTimeAxis.Name = "grpTimeAxis";
            grpTimeAxis.TabStop = false;
            // 
            // cbxTimeDisplayType
            // 
            cbxTimeDisplayType.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxTimeDisplayType.FormattingEnabled = true;
            cbxTimeDisplayType.Items.AddRange(new object[] {
                resources.GetString("cbxTimeDisplayType.Items"),
                resources.GetString("cbxTimeDisplayType.Items1")});
            resources.ApplyResources(cbxTimeDisplayType, "cbxTimeDisplayType");
            cbxTimeDisplayType.Name = "cbxTimeDisplayType";
            // 
            // cbxTimeAxisDisplay
            // 
            cbxTimeAxisDisplay.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxTimeAxisDisplay.FormattingEnabled = true;
            resources.ApplyResources(cbxTimeAxisDisplay, "cbxTimeAxisDisplay");
            cbxTimeAxisDisplay.Name = "cbxTimeAxisDisplay";
            cbxTimeAxisDisplay.SelectedIndexChanged += new EventHandler(CmbTimeAxisDisplay_SelectedIndexChanged);
            // 
            // label8
            // 
            resources.ApplyResources(label8, "label8");
            label8.Name = "label8";
            // 
            // label7
            // 
            resources.ApplyResources(label7, "label7");
            label7.Name = "label7";
            // 
            // tabPage3
            // 
            resources.ApplyResources(tabPage3, "tabPage3");
            tabPage3.Controls.Add(grpValueAxisAction);
            tabPage3.Controls.Add(grpValueAxisMargin);
            tabPage3.Controls.Add(groupBox1);
            tabPage3.Controls.Add(grpValueAxisAuxGridLine);
            tabPage3.Controls.Add(grpValueAxisGridLine);
            tabPage3.Controls.Add(grpValueAxisScaleLabel);
            tabPage3.Controls.Add(grpValueAxisScaleLine);
            tabPage3.Controls.Add(grpValueAxisTitle);
            tabPage3.Controls.Add(grpValueAxisDisplay);
            tabPage3.Name = "tabPage3";
            tabPage3.UseVisualStyleBackColor = true;
            // 
            // grpValueAxisAction
            // 
            resources.ApplyResources(grpValueAxisAction, "grpValueAxisAction");
            grpValueAxisAction.Controls.Add(chkValueAxisMotionAll);
            grpValueAxisAction.Name = "grpValueAxisAction";
            grpValueAxisAction.TabStop = false;
            // 
            // chkValueAxisMotionAll
            // 
            resources.ApplyResources(chkValueAxisMotionAll, "chkValueAxisMotionAll");
            chkValueAxisMotionAll.Name = "chkValueAxisMotionAll";
            chkValueAxisMotionAll.UseVisualStyleBackColor = true;
            // 
            // grpValueAxisMargin
            // 
            resources.ApplyResources(grpValueAxisMargin, "grpValueAxisMargin");
            grpValueAxisMargin.Controls.Add(label27);
            grpValueAxisMargin.Controls.Add(label29);
            grpValueAxisMargin.Controls.Add(cbxValueAxisMargin2);
            grpValueAxisMargin.Controls.Add(cbxValueAxisMargin1);
            grpValueAxisMargin.Name = "grpValueAxisMargin";
            grpValueAxisMargin.TabStop = false;
            // 
            // label27
            // 
            label27.AutoEllipsis = true;
            resources.ApplyResources(label27, "label27");
            label27.Name = "label27";
            // 
            // label29
            // 
            label29.AutoEllipsis = true;
            resources.ApplyResources(label29, "label29");
            label29.Name = "label29";
            // 
            // cbxValueAxisMargin2
            // 
            cbxValueAxisMargin2.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxValueAxisMargin2.FormattingEnabled = true;
            resources.ApplyResources(cbxValueAxisMargin2, "cbxValueAxisMargin2");
            cbxValueAxisMargin2.Name = "cbxValueAxisMargin2";
            // 
            // cbxValueAxisMargin1
            // 
            cbxValueAxisMargin1.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxValueAxisMargin1.FormattingEnabled = true;
            resources.ApplyResources(cbxValueAxisMargin1, "cbxValueAxisMargin1");
            cbxValueAxisMargin1.Name = "cbxValueAxisMargin1";
            // 
            // groupBox1
            // 
            resources.ApplyResources(groupBox1, "groupBox1");
            groupBox1.Controls.Add(cbxValueAxisAuxGridLineColor);
            groupBox1.Controls.Add(label76);
            groupBox1.Controls.Add(cbxValueAxisAuxGridLineStyle);
            groupBox1.Controls.Add(cbxValueAxisAuxGridLineWidth);
            groupBox1.Controls.Add(label71);
            groupBox1.Controls.Add(cbxValueAxisAuxGridDisplay);
            groupBox1.Controls.Add(label73);
            groupBox1.Controls.Add(label74);
            groupBox1.Name = "groupBox1";
            groupBox1.TabStop = false;
            // 
            // cbxValueAxisAuxGridLineColor
            // 
            cbxValueAxisAuxGridLineColor.Automatic = Resources.TS_TXT_COMMON_AUTO;
            cbxValueAxisAuxGridLineColor.Color = Color.FromArgb(0, 0, 0);
            cbxValueAxisAuxGridLineColor.ColorText = "000000";
            resources.ApplyResources(cbxValueAxisAuxGridLineColor, "cbxValueAxisAuxGridLineColor");
            cbxValueAxisAuxGridLineColor.MoreColors = Resources.TS_TXT_COMMON_OTHER_COLOR;
            cbxValueAxisAuxGridLineColor.Name = "cbxValueAxisAuxGridLineColor";
            // 
            // label76
            // 
            resources.ApplyResources(label76, "label76");
            label76.Name = "label76";
            // 
            // cbxValueAxisAuxGridLineStyle
            // 
            cbxValueAxisAuxGridLineStyle.DrawMode = DrawMode.OwnerDrawFixed;
            cbxValueAxisAuxGridLineStyle.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxValueAxisAuxGridLineStyle.FormattingEnabled = true;
            resources.ApplyResources(cbxValueAxisAuxGridLineStyle, "cbxValueAxisAuxGridLineStyle");
            cbxValueAxisAuxGridLineStyle.Name = "cbxValueAxisAuxGridLineStyle";
            cbxValueAxisAuxGridLineStyle.Value = 8;
            // 
            // cbxValueAxisAuxGridLineWidth
            // 
            cbxValueAxisAuxGridLineWidth.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxValueAxisAuxGridLineWidth.FormattingEnabled = true;
            resources.ApplyResources(cbxValueAxisAuxGridLineWidth, "cbxValueAxisAuxGridLineWidth");
            cbxValueAxisAuxGridLineWidth.Name = "cbxValueAxisAuxGridLineWidth";
            cbxValueAxisAuxGridLineWidth.Value = 0;
            // 
            // label71
            // 
            resources.ApplyResources(label71, "label71");
            label71.Name = "label71";
            // 
            // cbxValueAxisAuxGridDisplay
            // 
            cbxValueAxisAuxGridDisplay.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxValueAxisAuxGridDisplay.FormattingEnabled = true;
            resources.ApplyResources(cbxValueAxisAuxGridDisplay, "cbxValueAxisAuxGridDisplay");
            cbxValueAxisAuxGridDisplay.Name = "cbxValueAxisAuxGridDisplay";
            cbxValueAxisAuxGridDisplay.SelectedIndexChanged += new EventHandler(CmbValueAxisDisplay_SelectedIndexChanged);
            // 
            // label73
            // 
            resources.ApplyResources(label73, "label73");
            label73.Name = "label73";
            // 
            // label74
            // 
            resources.ApplyResources(label74, "label74");
            label74.Name = "label74";
            // 
            // grpValueAxisAuxGridLine
            // 
            resources.ApplyResources(grpValueAxisAuxGridLine, "grpValueAxisAuxGridLine");
            grpValueAxisAuxGridLine.Controls.Add(cbxValueAxisGridLineAuxLineStyle);
            grpValueAxisAuxGridLine.Controls.Add(cbxValueAxisGridLineAuxLineWidth);
            grpValueAxisAuxGridLine.Controls.Add(label30);
            grpValueAxisAuxGridLine.Controls.Add(cbxValueAxisGridLineAuxDisplay);
            grpValueAxisAuxGridLine.Controls.Add(label31);
            grpValueAxisAuxGridLine.Controls.Add(label32);
            grpValueAxisAuxGridLine.Name = "grpValueAxisAuxGridLine";
            grpValueAxisAuxGridLine.TabStop = false;
            // 
            // cbxValueAxisGridLineAuxLineStyle
            // 
            cbxValueAxisGridLineAuxLineStyle.DrawMode = DrawMode.OwnerDrawFixed;
            cbxValueAxisGridLineAuxLineStyle.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxValueAxisGridLineAuxLineStyle.FormattingEnabled = true;
            resources.ApplyResources(cbxValueAxisGridLineAuxLineStyle, "cbxValueAxisGridLineAuxLineStyle");
            cbxValueAxisGridLineAuxLineStyle.Name = "cbxValueAxisGridLineAuxLineStyle";
            cbxValueAxisGridLineAuxLineStyle.Value = 8;
            // 
            // cbxValueAxisGridLineAuxLineWidth
            // 
            cbxValueAxisGridLineAuxLineWidth.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxValueAxisGridLineAuxLineWidth.FormattingEnabled = true;
            resources.ApplyResources(cbxValueAxisGridLineAuxLineWidth, "cbxValueAxisGridLineAuxLineWidth");
            cbxValueAxisGridLineAuxLineWidth.Name = "cbxValueAxisGridLineAuxLineWidth";
            cbxValueAxisGridLineAuxLineWidth.Value = 0;
            // 
            // label30
            // 
            resources.ApplyResources(label30, "label30");
            label30.Name = "label30";
            // 
            // cbxValueAxisGridLineAuxDisplay
            // 
            cbxValueAxisGridLineAuxDisplay.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxValueAxisGridLineAuxDisplay.FormattingEnabled = true;
            resources.ApplyResources(cbxValueAxisGridLineAuxDisplay, "cbxValueAxisGridLineAuxDisplay");
            cbxValueAxisGridLineAuxDisplay.Name = "cbxValueAxisGridLineAuxDisplay";
            cbxValueAxisGridLineAuxDisplay.SelectedIndexChanged += new EventHandler(CmbValueAxisDisplay_SelectedIndexChanged);
            // 
            // label31
            // 
            resources.ApplyResources(label31, "label31");
            label31.Name = "label31";
            // 
            // label32
            // 
            resources.ApplyResources(label32, "label32");
            label32.Name = "label32";
            // 
            // grpValueAxisGridLine
            // 
            resources.ApplyResources(grpValueAxisGridLine, "grpValueAxisGridLine");
            grpValueAxisGridLine.Controls.Add(cbxValueAxisGridLineColor);
            grpValueAxisGridLine.Controls.Add(label75);
            grpValueAxisGridLine.Controls.Add(cbxValueAxisGridLineStyle);
            grpValueAxisGridLine.Controls.Add(cbxValueAxisGridLineWidth);
            grpValueAxisGridLine.Controls.Add(label33);
            grpValueAxisGridLine.Controls.Add(cbxValueAxisGridLineDisplay);
            grpValueAxisGridLine.Controls.Add(label34);
            grpValueAxisGridLine.Controls.Add(label35);
            grpValueAxisGridLine.Name = "grpValueAxisGridLine";
            grpValueAxisGridLine.TabStop = false;
            // 
            // cbxValueAxisGridLineColor
            // 
            cbxValueAxisGridLineColor.Automatic = Resources.TS_TXT_COMMON_AUTO;
            cbxValueAxisGridLineColor.Color = Color.FromArgb(0, 0, 0);
            cbxValueAxisGridLineColor.ColorText = "000000";
            resources.ApplyResources(cbxValueAxisGridLineColor, "cbxValueAxisGridLineColor");
            cbxValueAxisGridLineColor.MoreColors = Resources.TS_TXT_COMMON_OTHER_COLOR;
            cbxValueAxisGridLineColor.Name = "cbxValueAxisGridLineColor";
            // 
            // label75
            // 
            resources.ApplyResources(label75, "label75");
            label75.Name = "label75";
            // 
            // cbxValueAxisGridLineStyle
            // 
            cbxValueAxisGridLineStyle.DrawMode = DrawMode.OwnerDrawFixed;
            cbxValueAxisGridLineStyle.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxValueAxisGridLineStyle.FormattingEnabled = true;
            resources.ApplyResources(cbxValueAxisGridLineStyle, "cbxValueAxisGridLineStyle");
            cbxValueAxisGridLineStyle.Name = "cbxValueAxisGridLineStyle";
            cbxValueAxisGridLineStyle.Value = 8;
            // 
            // cbxValueAxisGridLineWidth
            // 
            cbxValueAxisGridLineWidth.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxValueAxisGridLineWidth.FormattingEnabled = true;
            resources.ApplyResources(cbxValueAxisGridLineWidth, "cbxValueAxisGridLineWidth");
            cbxValueAxisGridLineWidth.Name = "cbxValueAxisGridLineWidth";
            cbxValueAxisGridLineWidth.Value = 0;
            // 
            // label33
            // 
            resources.ApplyResources(label33, "label33");
            label33.Name = "label33";
            // 
            // cbxValueAxisGridLineDisplay
            // 
            cbxValueAxisGridLineDisplay.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxValueAxisGridLineDisplay.FormattingEnabled = true;
            resources.ApplyResources(cbxValueAxisGridLineDisplay, "cbxValueAxisGridLineDisplay");
            cbxValueAxisGridLineDisplay.Name = "cbxValueAxisGridLineDisplay";
            cbxValueAxisGridLineDisplay.SelectedIndexChanged += new EventHandler(CmbValueAxisDisplay_SelectedIndexChanged);
            // 
            // label34
            // 
            resources.ApplyResources(label34, "label34");
            label34.Name = "label34";
            // 
            // label35
            // 
            resources.ApplyResources(label35, "label35");
            label35.Name = "label35";
            // 
            // grpValueAxisScaleLabel
            // 
            resources.ApplyResources(grpValueAxisScaleLabel, "grpValueAxisScaleLabel");
            grpValueAxisScaleLabel.Controls.Add(groupBox21);
            grpValueAxisScaleLabel.Controls.Add(cbxValueAxisScaleLabelAngle);
            grpValueAxisScaleLabel.Controls.Add(label39);
            grpValueAxisScaleLabel.Name = "grpValueAxisScaleLabel";
            grpValueAxisScaleLabel.TabStop = false;
            // 
            // groupBox21
            // 
            resources.ApplyResources(groupBox21, "groupBox21");
            groupBox21.Controls.Add(cbxValueAxisScaleLabelFontStyle);
            groupBox21.Controls.Add(cbxValueAxisScaleLabelFontSize);
            groupBox21.Controls.Add(label37);
            groupBox21.Controls.Add(label38);
            groupBox21.Name = "groupBox21";
            groupBox21.TabStop = false;
            // 
            // cbxValueAxisScaleLabelFontStyle
            // 
            cbxValueAxisScaleLabelFontStyle.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxValueAxisScaleLabelFontStyle.FormattingEnabled = true;
            resources.ApplyResources(cbxValueAxisScaleLabelFontStyle, "cbxValueAxisScaleLabelFontStyle");
            cbxValueAxisScaleLabelFontStyle.Name = "cbxValueAxisScaleLabelFontStyle";
            // 
            // cbxValueAxisScaleLabelFontSize
            // 
            cbxValueAxisScaleLabelFontSize.AutoAdd = true;
            cbxValueAxisScaleLabelFontSize.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxValueAxisScaleLabelFontSize.FormattingEnabled = true;
            resources.ApplyResources(cbxValueAxisScaleLabelFontSize, "cbxValueAxisScaleLabelFontSize");
            cbxValueAxisScaleLabelFontSize.Name = "cbxValueAxisScaleLabelFontSize";
            cbxValueAxisScaleLabelFontSize.Value = 0;
            // 
            // label37
            // 
            resources.ApplyResources(label37, "label37");
            label37.Name = "label37";
            // 
            // label38
            // 
            resources.ApplyResources(label38, "label38");
            label38.Name = "label38";
            // 
            // cbxValueAxisScaleLabelAngle
            // 
            cbxValueAxisScaleLabelAngle.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxValueAxisScaleLabelAngle.FormattingEnabled = true;
            cbxValueAxisScaleLabelAngle.Items.AddRange(new object[] {
                resources.GetString("cbxValueAxisScaleLabelAngle.Items"),
                resources.GetString("cbxValueAxisScaleLabelAngle.Items1"),
                resources.GetString("cbxValueAxisScaleLabelAngle.Items2"),
                resources.GetString("cbxValueAxisScaleLabelAngle.Items3"),
                resources.GetString("cbxValueAxisScaleLabelAngle.Items4")});
            resources.ApplyResources(cbxValueAxisScaleLabelAngle, "cbxValueAxisScaleLabelAngle");
            cbxValueAxisScaleLabelAngle.Name = "cbxValueAxisScaleLabelAngle";
            // 
            // label39
            // 
            resources.ApplyResources(label39, "label39");
            label39.Name = "label39";
            // 
            // grpValueAxisScaleLine
            // 
            resources.ApplyResources(grpValueAxisScaleLine, "grpValueAxisScaleLine");
            grpValueAxisScaleLine.Controls.Add(chkValueAxisScaleAux);
            grpValueAxisScaleLine.Controls.Add(btnValueAxisScaleColor);
            grpValueAxisScaleLine.Controls.Add(label40);
            grpValueAxisScaleLine.Controls.Add(cbxValueAxisScaleDisplayPosition);
            grpValueAxisScaleLine.Controls.Add(cbxValueAxisScaleDisplay);
            grpValueAxisScaleLine.Controls.Add(label41);
            grpValueAxisScaleLine.Controls.Add(label42);
            grpValueAxisScaleLine.Name = "grpValueAxisScaleLine";
            grpValueAxisScaleLine.TabStop = false;
            // 
            // chkValueAxisScaleAux
            // 
            resources.ApplyResources(chkValueAxisScaleAux, "chkValueAxisScaleAux");
            chkValueAxisScaleAux.Name = "chkValueAxisScaleAux";
            chkValueAxisScaleAux.UseVisualStyleBackColor = true;
            // 
            // btnValueAxisScaleColor
            // 
            btnValueAxisScaleColor.Automatic = Resources.TS_TXT_COMMON_AUTO;
            btnValueAxisScaleColor.Color = Color.FromArgb(0, 0, 0);
            btnValueAxisScaleColor.ColorText = "000000";
            resources.ApplyResources(btnValueAxisScaleColor, "btnValueAxisScaleColor");
            btnValueAxisScaleColor.MoreColors = Resources.TS_TXT_COMMON_OTHER_COLOR;
            btnValueAxisScaleColor.Name = "btnValueAxisScaleColor";
            // 
            // label40
            // 
            resources.ApplyResources(label40, "label40");
            label40.Name = "label40";
            // 
            // cbxValueAxisScaleDisplayPosition
            // 
            cbxValueAxisScaleDisplayPosition.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxValueAxisScaleDisplayPosition.FormattingEnabled = true;
            cbxValueAxisScaleDisplayPosition.Items.AddRange(new object[] {
                resources.GetString("cbxValueAxisScaleDisplayPosition.Items"),
                resources.GetString("cbxValueAxisScaleDisplayPosition.Items1"),
                resources.GetString("cbxValueAxisScaleDisplayPosition.Items2")});
            resources.ApplyResources(cbxValueAxisScaleDisplayPosition, "cbxValueAxisScaleDisplayPosition");
            cbxValueAxisScaleDisplayPosition.Name = "cbxValueAxisScaleDisplayPosition";
            // 
            // cbxValueAxisScaleDisplay
            // 
            cbxValueAxisScaleDisplay.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxValueAxisScaleDisplay.FormattingEnabled = true;
            resources.ApplyResources(cbxValueAxisScaleDisplay, "cbxValueAxisScaleDisplay");
            cbxValueAxisScaleDisplay.Name = "cbxValueAxisScaleDisplay";
            cbxValueAxisScaleDisplay.SelectedIndexChanged += new EventHandler(CmbValueAxisDisplay_SelectedIndexChanged);
            // 
            // label41
            // 
            resources.ApplyResources(label41, "label41");
            label41.Name = "label41";
            // 
            // label42
            // 
            resources.ApplyResources(label42, "label42");
            label42.Name = "label42";
            // 
            // grpValueAxisTitle
            // 
            resources.ApplyResources(grpValueAxisTitle, "grpValueAxisTitle");
            grpValueAxisTitle.Controls.Add(grpValueAxisTitleFont);
            grpValueAxisTitle.Controls.Add(cbxValueAxisTitleDisplay);
            grpValueAxisTitle.Controls.Add(label46);
            grpValueAxisTitle.Name = "grpValueAxisTitle";
            grpValueAxisTitle.TabStop = false;
            // 
            // grpValueAxisTitleFont
            // 
            resources.ApplyResources(grpValueAxisTitleFont, "grpValueAxisTitleFont");
            grpValueAxisTitleFont.Controls.Add(btnValueAxisTitleFontColor);
            grpValueAxisTitleFont.Controls.Add(label43);
            grpValueAxisTitleFont.Controls.Add(cbxValueAxisTitleFontStyle);
            grpValueAxisTitleFont.Controls.Add(cbxValueAxisTitleFontSize);
            grpValueAxisTitleFont.Controls.Add(label44);
            grpValueAxisTitleFont.Controls.Add(label45);
            grpValueAxisTitleFont.Name = "grpValueAxisTitleFont";
            grpValueAxisTitleFont.TabStop = false;
            // 
            // btnValueAxisTitleFontColor
            // 
            btnValueAxisTitleFontColor.Automatic = Resources.TS_TXT_COMMON_AUTO;
            btnValueAxisTitleFontColor.Color = Color.FromArgb(0, 0, 0);
            btnValueAxisTitleFontColor.ColorText = "000000";
            resources.ApplyResources(btnValueAxisTitleFontColor, "btnValueAxisTitleFontColor");
            btnValueAxisTitleFontColor.MoreColors = Resources.TS_TXT_COMMON_OTHER_COLOR;
            btnValueAxisTitleFontColor.Name = "btnValueAxisTitleFontColor";
            // 
            // label43
            // 
            resources.ApplyResources(label43, "label43");
            label43.Name = "label43";
            // 
            // cbxValueAxisTitleFontStyle
            // 
            cbxValueAxisTitleFontStyle.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxValueAxisTitleFontStyle.FormattingEnabled = true;
            resources.ApplyResources(cbxValueAxisTitleFontStyle, "cbxValueAxisTitleFontStyle");
            cbxValueAxisTitleFontStyle.Name = "cbxValueAxisTitleFontStyle";
            // 
            // cbxValueAxisTitleFontSize
            // 
            cbxValueAxisTitleFontSize.AutoAdd = true;
            cbxValueAxisTitleFontSize.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxValueAxisTitleFontSize.FormattingEnabled = true;
            resources.ApplyResources(cbxValueAxisTitleFontSize, "cbxValueAxisTitleFontSize");
            cbxValueAxisTitleFontSize.Name = "cbxValueAxisTitleFontSize";
            cbxValueAxisTitleFontSize.Value = 0;
            // 
            // label44
            // 
            resources.ApplyResources(label44, "label44");
            label44.Name = "label44";
            // 
            // label45
            // 
            resources.ApplyResources(label45, "label45");
            label45.Name = "label45";
            // 
            // cbxValueAxisTitleDisplay
            // 
            cbxValueAxisTitleDisplay.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxValueAxisTitleDisplay.FormattingEnabled = true;
            resources.ApplyResources(cbxValueAxisTitleDisplay, "cbxValueAxisTitleDisplay");
            cbxValueAxisTitleDisplay.Name = "cbxValueAxisTitleDisplay";
            cbxValueAxisTitleDisplay.SelectedIndexChanged += new EventHandler(CmbValueAxisDisplay_SelectedIndexChanged);
            // 
            // label46
            // 
            resources.ApplyResources(label46, "label46");
            label46.Name = "label46";
            // 
            // grpValueAxisDisplay
            // 
            resources.ApplyResources(grpValueAxisDisplay, "grpValueAxisDisplay");
            grpValueAxisDisplay.Controls.Add(cbxValueAxisDisplayType);
            grpValueAxisDisplay.Controls.Add(cbxValueAxisDisplay);
            grpValueAxisDisplay.Controls.Add(label47);
            grpValueAxisDisplay.Controls.Add(label48);
            grpValueAxisDisplay.Name = "grpValueAxisDisplay";
            grpValueAxisDisplay.TabStop = false;
            // 
            // cbxValueAxisDisplayType
            // 
            cbxValueAxisDisplayType.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxValueAxisDisplayType.FormattingEnabled = true;
            cbxValueAxisDisplayType.Items.AddRange(new object[] {
                resources.GetString("cbxValueAxisDisplayType.Items"),
                resources.GetString("cbxValueAxisDisplayType.Items1")});
            resources.ApplyResources(cbxValueAxisDisplayType, "cbxValueAxisDisplayType");
            cbxValueAxisDisplayType.Name = "cbxValueAxisDisplayType";
            // 
            // cbxValueAxisDisplay
            // 
            cbxValueAxisDisplay.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxValueAxisDisplay.FormattingEnabled = true;
            resources.ApplyResources(cbxValueAxisDisplay, "cbxValueAxisDisplay");
            cbxValueAxisDisplay.Name = "cbxValueAxisDisplay";
            cbxValueAxisDisplay.SelectedIndexChanged += new EventHandler(CmbValueAxisDisplay_SelectedIndexChanged);
            // 
            // label47
            // 
            resources.ApplyResources(label47, "label47");
            label47.Name = "label47";
            // 
            // label48
            // 
            resources.ApplyResources(label48, "label48");
            label48.Name = "label48";
            // 
            // tabPage4
            // 
            resources.ApplyResources(tabPage4, "tabPage4");
            tabPage4.Controls.Add(grpChannelUnit);
            tabPage4.Controls.Add(grpChannelCommon);
            tabPage4.Name = "tabPage4";
            tabPage4.UseVisualStyleBackColor = true;
            // 
            // grpChannelUnit
            // 
            resources.ApplyResources(grpChannelUnit, "grpChannelUnit");
            grpChannelUnit.Controls.Add(btnChannelCommonChannelColor);
            grpChannelUnit.Controls.Add(label60);
            grpChannelUnit.Controls.Add(label51);
            grpChannelUnit.Controls.Add(cbxChannelCommonChannelDisplay);
            grpChannelUnit.Controls.Add(cbxChannelCommonChannel);
            grpChannelUnit.Controls.Add(label59);
            grpChannelUnit.Controls.Add(tbxChannelCommonChannelDisplay);
            grpChannelUnit.Controls.Add(tbxChannelCommonChannelModel);
            grpChannelUnit.Controls.Add(label53);
            grpChannelUnit.Controls.Add(label54);
            grpChannelUnit.Name = "grpChannelUnit";
            grpChannelUnit.TabStop = false;
            // 
            // btnChannelCommonChannelColor
            // 
            btnChannelCommonChannelColor.Automatic = Resources.TS_TXT_COMMON_AUTO;
            btnChannelCommonChannelColor.Color = Color.FromArgb(0, 0, 0);
            btnChannelCommonChannelColor.ColorText = "000000";
            resources.ApplyResources(btnChannelCommonChannelColor, "btnChannelCommonChannelColor");
            btnChannelCommonChannelColor.MoreColors = Resources.TS_TXT_COMMON_OTHER_COLOR;
            btnChannelCommonChannelColor.Name = "btnChannelCommonChannelColor";
            btnChannelCommonChannelColor.Changed += new EventHandler(BtnChannelCommonChannelColor_Changed);
            // 
            // label60
            // 
            resources.ApplyResources(label60, "label60");
            label60.Name = "label60";
            // 
            // label51
            // 
            resources.ApplyResources(label51, "label51");
            label51.Name = "label51";
            // 
            // cbxChannelCommonChannelDisplay
            // 
            cbxChannelCommonChannelDisplay.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxChannelCommonChannelDisplay.FormattingEnabled = true;
            resources.ApplyResources(cbxChannelCommonChannelDisplay, "cbxChannelCommonChannelDisplay");
            cbxChannelCommonChannelDisplay.Name = "cbxChannelCommonChannelDisplay";
            cbxChannelCommonChannelDisplay.SelectedIndexChanged += new EventHandler(CmbChannelCommonChannelDisplay_SelectedIndexChanged);
            // 
            // cbxChannelCommonChannel
            // 
            cbxChannelCommonChannel.DrawMode = DrawMode.OwnerDrawFixed;
            cbxChannelCommonChannel.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxChannelCommonChannel.FormattingEnabled = true;
            resources.ApplyResources(cbxChannelCommonChannel, "cbxChannelCommonChannel");
            cbxChannelCommonChannel.Name = "cbxChannelCommonChannel";
            cbxChannelCommonChannel.DrawItem += new DrawItemEventHandler(CmbChannelCommonChannel_DrawItem);
            cbxChannelCommonChannel.SelectedIndexChanged += new EventHandler(CmbChannelCommonChannel_SelectedIndexChanged);
            // 
            // label59
            // 
            resources.ApplyResources(label59, "label59");
            label59.Name = "label59";
            // 
            // tbxChannelCommonChannelDisplay
            // 
            resources.ApplyResources(tbxChannelCommonChannelDisplay, "tbxChannelCommonChannelDisplay");
            tbxChannelCommonChannelDisplay.Name = "tbxChannelCommonChannelDisplay";
            tbxChannelCommonChannelDisplay.KeyUp += new KeyEventHandler(TxtChannelCommonChannelDisplay_KeyUp);
            // 
            // tbxChannelCommonChannelModel
            // 
            resources.ApplyResources(tbxChannelCommonChannelModel, "tbxChannelCommonChannelModel");
            tbxChannelCommonChannelModel.Name = "tbxChannelCommonChannelModel";
            tbxChannelCommonChannelModel.ReadOnly = true;
            // 
            // label53
            // 
            resources.ApplyResources(label53, "label53");
            label53.Name = "label53";
            // 
            // label54
            // 
            resources.ApplyResources(label54, "label54");
            label54.Name = "label54";
            // 
            // grpChannelCommon
            // 
            resources.ApplyResources(grpChannelCommon, "grpChannelCommon");
            grpChannelCommon.Controls.Add(groupBox27);
            grpChannelCommon.Controls.Add(chkChannelCommonFocus);
            grpChannelCommon.Controls.Add(cbxChannelCommonLineWidth);
            grpChannelCommon.Controls.Add(label50);
            grpChannelCommon.Name = "grpChannelCommon";
            grpChannelCommon.TabStop = false;
            // 
            // groupBox27
            // 
            resources.ApplyResources(groupBox27, "groupBox27");
            groupBox27.Controls.Add(btnChannelCommonBoldColor);
            groupBox27.Controls.Add(label49);
            groupBox27.Controls.Add(cbxChannelCommonBoldWidth);
            groupBox27.Controls.Add(label77);
            groupBox27.Controls.Add(cbxChannelCommonBoldType);
            groupBox27.Controls.Add(label52);
            groupBox27.Name = "groupBox27";
            groupBox27.TabStop = false;
            // 
            // btnChannelCommonBoldColor
            // 
            btnChannelCommonBoldColor.Automatic = Resources.TS_TXT_COMMON_AUTO;
            btnChannelCommonBoldColor.Color = Color.FromArgb(0, 0, 0);
            btnChannelCommonBoldColor.ColorText = "000000";
            resources.ApplyResources(btnChannelCommonBoldColor, "btnChannelCommonBoldColor");
            btnChannelCommonBoldColor.MoreColors = Resources.TS_TXT_COMMON_OTHER_COLOR;
            btnChannelCommonBoldColor.Name = "btnChannelCommonBoldColor";
            // 
            // label49
            // 
            resources.ApplyResources(label49, "label49");
            label49.Name = "label49";
            // 
            // cbxChannelCommonBoldWidth
            // 
            cbxChannelCommonBoldWidth.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxChannelCommonBoldWidth.FormattingEnabled = true;
            resources.ApplyResources(cbxChannelCommonBoldWidth, "cbxChannelCommonBoldWidth");
            cbxChannelCommonBoldWidth.Name = "cbxChannelCommonBoldWidth";
            cbxChannelCommonBoldWidth.Value = 0;
            // 
            // label77
            // 
            resources.ApplyResources(label77, "label77");
            label77.Name = "label77";
            // 
            // cbxChannelCommonBoldType
            // 
            cbxChannelCommonBoldType.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxChannelCommonBoldType.FormattingEnabled = true;
            cbxChannelCommonBoldType.Items.AddRange(new object[] {
                resources.GetString("cbxChannelCommonBoldType.Items"),
                resources.GetString("cbxChannelCommonBoldType.Items1")});
            resources.ApplyResources(cbxChannelCommonBoldType, "cbxChannelCommonBoldType");
            cbxChannelCommonBoldType.Name = "cbxChannelCommonBoldType";
            cbxChannelCommonBoldType.SelectedIndexChanged += new EventHandler(CmbChannelCommonBoldType_SelectedIndexChanged);
            // 
            // label52
            // 
            resources.ApplyResources(label52, "label52");
            label52.Name = "label52";
            // 
            // chkChannelCommonFocus
            // 
            resources.ApplyResources(chkChannelCommonFocus, "chkChannelCommonFocus");
            chkChannelCommonFocus.Name = "chkChannelCommonFocus";
            chkChannelCommonFocus.UseVisualStyleBackColor = true;
            // 
            // cbxChannelCommonLineWidth
            // 
            cbxChannelCommonLineWidth.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxChannelCommonLineWidth.FormattingEnabled = true;
            resources.ApplyResources(cbxChannelCommonLineWidth, "cbxChannelCommonLineWidth");
            cbxChannelCommonLineWidth.Name = "cbxChannelCommonLineWidth";
            cbxChannelCommonLineWidth.Value = 0;
            // 
            // label50
            // 
            resources.ApplyResources(label50, "label50");
            label50.Name = "label50";
            // 
            // tabPage5
            // 
            resources.ApplyResources(tabPage5, "tabPage5");
            tabPage5.Controls.Add(grpCursorItem);
            tabPage5.Controls.Add(grpCursorHAB);
            tabPage5.Controls.Add(grpCursorAB);
            tabPage5.Controls.Add(grpCursorTrace);
            tabPage5.Name = "tabPage5";
            tabPage5.UseVisualStyleBackColor = true;
            // 
            // grpCursorItem
            // 
            resources.ApplyResources(grpCursorItem, "grpCursorItem");
            grpCursorItem.Controls.Add(chkCursorItemValue);
            grpCursorItem.Controls.Add(chkCursorItemChannelName);
            grpCursorItem.Controls.Add(chkCursorItemModelName);
            grpCursorItem.Name = "grpCursorItem";
            grpCursorItem.TabStop = false;
            // 
            // chkCursorItemValue
            // 
            resources.ApplyResources(chkCursorItemValue, "chkCursorItemValue");
            chkCursorItemValue.Name = "chkCursorItemValue";
            chkCursorItemValue.UseVisualStyleBackColor = true;
            // 
            // chkCursorItemChannelName
            // 
            resources.ApplyResources(chkCursorItemChannelName, "chkCursorItemChannelName");
            chkCursorItemChannelName.Name = "chkCursorItemChannelName";
            chkCursorItemChannelName.UseVisualStyleBackColor = true;
            // 
            // chkCursorItemModelName
            // 
            resources.ApplyResources(chkCursorItemModelName, "chkCursorItemModelName");
            chkCursorItemModelName.Name = "chkCursorItemModelName";
            chkCursorItemModelName.UseVisualStyleBackColor = true;
            // 
            // grpCursorHAB
            // 
            resources.ApplyResources(grpCursorHAB, "grpCursorHAB");
            grpCursorHAB.Controls.Add(grpCursorHABAction);
            grpCursorHAB.Controls.Add(grpCursorHABDisplay);
            grpCursorHAB.Name = "grpCursorHAB";
            grpCursorHAB.TabStop = false;
            // 
            // grpCursorHABAction
            // 
            resources.ApplyResources(grpCursorHABAction, "grpCursorHABAction");
            grpCursorHABAction.Controls.Add(chkCursorHorizontalABActionCursorValue);
            grpCursorHABAction.Name = "grpCursorHABAction";
            grpCursorHABAction.TabStop = false;
            // 
            // chkCursorHorizontalABActionCursorValue
            // 
            resources.ApplyResources(chkCursorHorizontalABActionCursorValue, "chkCursorHorizontalABActionCursorValue");
            chkCursorHorizontalABActionCursorValue.Name = "chkCursorHorizontalABActionCursorValue";
            chkCursorHorizontalABActionCursorValue.UseVisualStyleBackColor = true;
            // 
            // grpCursorHABDisplay
            // 
            resources.ApplyResources(grpCursorHABDisplay, "grpCursorHABDisplay");
            grpCursorHABDisplay.Controls.Add(btnCursorHorizontalABLineColor);
            grpCursorHABDisplay.Controls.Add(label65);
            grpCursorHABDisplay.Controls.Add(cbxCursorHorizontalABLineStyle);
            grpCursorHABDisplay.Controls.Add(label66);
            grpCursorHABDisplay.Controls.Add(cbxCursorHorizontalABLineWidth);
            grpCursorHABDisplay.Controls.Add(label67);
            grpCursorHABDisplay.Controls.Add(cbxCursorHorizontalABDisplay);
            grpCursorHABDisplay.Controls.Add(label68);
            grpCursorHABDisplay.Name = "grpCursorHABDisplay";
            grpCursorHABDisplay.TabStop = false;
            // 
            // btnCursorHorizontalABLineColor
            // 
            btnCursorHorizontalABLineColor.Automatic = Resources.TS_TXT_COMMON_AUTO;
            btnCursorHorizontalABLineColor.Color = Color.FromArgb(0, 0, 0);
            btnCursorHorizontalABLineColor.ColorText = "000000";
            resources.ApplyResources(btnCursorHorizontalABLineColor, "btnCursorHorizontalABLineColor");
            btnCursorHorizontalABLineColor.MoreColors = Resources.TS_TXT_COMMON_OTHER_COLOR;
            btnCursorHorizontalABLineColor.Name = "btnCursorHorizontalABLineColor";
            // 
            // label65
            // 
            resources.ApplyResources(label65, "label65");
            label65.Name = "label65";
            // 
            // cbxCursorHorizontalABLineStyle
            // 
            cbxCursorHorizontalABLineStyle.DrawMode = DrawMode.OwnerDrawFixed;
            cbxCursorHorizontalABLineStyle.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxCursorHorizontalABLineStyle.FormattingEnabled = true;
            resources.ApplyResources(cbxCursorHorizontalABLineStyle, "cbxCursorHorizontalABLineStyle");
            cbxCursorHorizontalABLineStyle.Name = "cbxCursorHorizontalABLineStyle";
            cbxCursorHorizontalABLineStyle.Value = 8;
            // 
            // label66
            // 
            resources.ApplyResources(label66, "label66");
            label66.Name = "label66";
            // 
            // cbxCursorHorizontalABLineWidth
            // 
            cbxCursorHorizontalABLineWidth.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxCursorHorizontalABLineWidth.FormattingEnabled = true;
            resources.ApplyResources(cbxCursorHorizontalABLineWidth, "cbxCursorHorizontalABLineWidth");
            cbxCursorHorizontalABLineWidth.Name = "cbxCursorHorizontalABLineWidth";
            cbxCursorHorizontalABLineWidth.Value = 0;
            // 
            // label67
            // 
            resources.ApplyResources(label67, "label67");
            label67.Name = "label67";
            // 
            // cbxCursorHorizontalABDisplay
            // 
            cbxCursorHorizontalABDisplay.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxCursorHorizontalABDisplay.FormattingEnabled = true;
            resources.ApplyResources(cbxCursorHorizontalABDisplay, "cbxCursorHorizontalABDisplay");
            cbxCursorHorizontalABDisplay.Name = "cbxCursorHorizontalABDisplay";
            cbxCursorHorizontalABDisplay.SelectedIndexChanged += new EventHandler(CmbCursorTraceDisplayDisplay_SelectedIndexChanged);
            // 
            // label68
            // 
            resources.ApplyResources(label68, "label68");
            label68.Name = "label68";
            // 
            // grpCursorAB
            // 
            resources.ApplyResources(grpCursorAB, "grpCursorAB");
            grpCursorAB.Controls.Add(grpCursorABAction);
            grpCursorAB.Controls.Add(grpCursorABDisplay);
            grpCursorAB.Name = "grpCursorAB";
            grpCursorAB.TabStop = false;
            // 
            // grpCursorABAction
            // 
            resources.ApplyResources(grpCursorABAction, "grpCursorABAction");
            grpCursorABAction.Controls.Add(chkCursorABActionCursorValue);
            grpCursorABAction.Name = "grpCursorABAction";
            grpCursorABAction.TabStop = false;
            // 
            // chkCursorABActionCursorValue
            // 
            resources.ApplyResources(chkCursorABActionCursorValue, "chkCursorABActionCursorValue");
            chkCursorABActionCursorValue.Name = "chkCursorABActionCursorValue";
            chkCursorABActionCursorValue.UseVisualStyleBackColor = true;
            // 
            // grpCursorABDisplay
            // 
            resources.ApplyResources(grpCursorABDisplay, "grpCursorABDisplay");
            grpCursorABDisplay.Controls.Add(btnCursorABDisplayLineColor);
            grpCursorABDisplay.Controls.Add(label61);
            grpCursorABDisplay.Controls.Add(cbxCursorABDisplayLineStyle);
            grpCursorABDisplay.Controls.Add(label62);
            grpCursorABDisplay.Controls.Add(cbxCursorABDisplayLineWidth);
            grpCursorABDisplay.Controls.Add(label63);
            grpCursorABDisplay.Controls.Add(cbxCursorABDisplayDisplay);
            grpCursorABDisplay.Controls.Add(label64);
            grpCursorABDisplay.Name = "grpCursorABDisplay";
            grpCursorABDisplay.TabStop = false;
            // 
            // btnCursorABDisplayLineColor
            // 
            btnCursorABDisplayLineColor.Automatic = Resources.TS_TXT_COMMON_AUTO;
            btnCursorABDisplayLineColor.Color = Color.FromArgb(0, 0, 0);
            btnCursorABDisplayLineColor.ColorText = "000000";
            resources.ApplyResources(btnCursorABDisplayLineColor, "btnCursorABDisplayLineColor");
            btnCursorABDisplayLineColor.MoreColors = Resources.TS_TXT_COMMON_OTHER_COLOR;
            btnCursorABDisplayLineColor.Name = "btnCursorABDisplayLineColor";
            // 
            // label61
            // 
            resources.ApplyResources(label61, "label61");
            label61.Name = "label61";
            // 
            // cbxCursorABDisplayLineStyle
            // 
            cbxCursorABDisplayLineStyle.DrawMode = DrawMode.OwnerDrawFixed;
            cbxCursorABDisplayLineStyle.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxCursorABDisplayLineStyle.FormattingEnabled = true;
            resources.ApplyResources(cbxCursorABDisplayLineStyle, "cbxCursorABDisplayLineStyle");
            cbxCursorABDisplayLineStyle.Name = "cbxCursorABDisplayLineStyle";
            cbxCursorABDisplayLineStyle.Value = 8;
            // 
            // label62
            // 
            resources.ApplyResources(label62, "label62");
            label62.Name = "label62";
            // 
            // cbxCursorABDisplayLineWidth
            // 
            cbxCursorABDisplayLineWidth.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxCursorABDisplayLineWidth.FormattingEnabled = true;
            resources.ApplyResources(cbxCursorABDisplayLineWidth, "cbxCursorABDisplayLineWidth");
            cbxCursorABDisplayLineWidth.Name = "cbxCursorABDisplayLineWidth";
            cbxCursorABDisplayLineWidth.Value = 0;
            // 
            // label63
            // 
            resources.ApplyResources(label63, "label63");
            label63.Name = "label63";
            // 
            // cbxCursorABDisplayDisplay
            // 
            cbxCursorABDisplayDisplay.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxCursorABDisplayDisplay.FormattingEnabled = true;
            resources.ApplyResources(cbxCursorABDisplayDisplay, "cbxCursorABDisplayDisplay");
            cbxCursorABDisplayDisplay.Name = "cbxCursorABDisplayDisplay";
            cbxCursorABDisplayDisplay.SelectedIndexChanged += new EventHandler(CmbCursorTraceDisplayDisplay_SelectedIndexChanged);
            // 
            // label64
            // 
            resources.ApplyResources(label64, "label64");
            label64.Name = "label64";
            // 
            // grpCursorTrace
            // 
            resources.ApplyResources(grpCursorTrace, "grpCursorTrace");
            grpCursorTrace.Controls.Add(grpCursorTraceAction);
            grpCursorTrace.Controls.Add(grpCursorTraceDisplay);
            grpCursorTrace.Name = "grpCursorTrace";
            grpCursorTrace.TabStop = false;
            // 
            // grpCursorTraceAction
            // 
            resources.ApplyResources(grpCursorTraceAction, "grpCursorTraceAction");
            grpCursorTraceAction.Controls.Add(chkCursorTraceActionCursorValue);
            grpCursorTraceAction.Name = "grpCursorTraceAction";
            grpCursorTraceAction.TabStop = false;
            // 
            // chkCursorTraceActionCursorValue
            // 
            resources.ApplyResources(chkCursorTraceActionCursorValue, "chkCursorTraceActionCursorValue");
            chkCursorTraceActionCursorValue.Name = "chkCursorTraceActionCursorValue";
            chkCursorTraceActionCursorValue.UseVisualStyleBackColor = true;
            // 
            // grpCursorTraceDisplay
            // 
            resources.ApplyResources(grpCursorTraceDisplay, "grpCursorTraceDisplay");
            grpCursorTraceDisplay.Controls.Add(btnCursorTraceDisplayLineColor);
            grpCursorTraceDisplay.Controls.Add(label58);
            grpCursorTraceDisplay.Controls.Add(cbxCursorTraceDisplayLineStyle);
            grpCursorTraceDisplay.Controls.Add(label57);
            grpCursorTraceDisplay.Controls.Add(cbxCursorTraceDisplayLineWidth);
            grpCursorTraceDisplay.Controls.Add(label55);
            grpCursorTraceDisplay.Controls.Add(cbxCursorTraceDisplayDisplay);
            grpCursorTraceDisplay.Controls.Add(label56);
            grpCursorTraceDisplay.Name = "grpCursorTraceDisplay";
            grpCursorTraceDisplay.TabStop = false;
            // 
            // btnCursorTraceDisplayLineColor
            // 
            btnCursorTraceDisplayLineColor.Automatic = Resources.TS_TXT_COMMON_AUTO;
            btnCursorTraceDisplayLineColor.Color = Color.FromArgb(0, 0, 0);
            btnCursorTraceDisplayLineColor.ColorText = "000000";
            resources.ApplyResources(btnCursorTraceDisplayLineColor, "btnCursorTraceDisplayLineColor");
            btnCursorTraceDisplayLineColor.MoreColors = Resources.TS_TXT_COMMON_OTHER_COLOR;
            btnCursorTraceDisplayLineColor.Name = "btnCursorTraceDisplayLineColor";
            // 
            // label58
            // 
            resources.ApplyResources(label58, "label58");
            label58.Name = "label58";
            // 
            // cbxCursorTraceDisplayLineStyle
            // 
            cbxCursorTraceDisplayLineStyle.DrawMode = DrawMode.OwnerDrawFixed;
            cbxCursorTraceDisplayLineStyle.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxCursorTraceDisplayLineStyle.FormattingEnabled = true;
            resources.ApplyResources(cbxCursorTraceDisplayLineStyle, "cbxCursorTraceDisplayLineStyle");
            cbxCursorTraceDisplayLineStyle.Name = "cbxCursorTraceDisplayLineStyle";
            cbxCursorTraceDisplayLineStyle.Value = 8;
            // 
            // label57
            // 
            resources.ApplyResources(label57, "label57");
            label57.Name = "label57";
            // 
            // cbxCursorTraceDisplayLineWidth
            // 
            cbxCursorTraceDisplayLineWidth.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxCursorTraceDisplayLineWidth.FormattingEnabled = true;
            resources.ApplyResources(cbxCursorTraceDisplayLineWidth, "cbxCursorTraceDisplayLineWidth");
            cbxCursorTraceDisplayLineWidth.Name = "cbxCursorTraceDisplayLineWidth";
            cbxCursorTraceDisplayLineWidth.Value = 0;
            // 
            // label55
            // 
            resources.ApplyResources(label55, "label55");
            label55.Name = "label55";
            // 
            // cbxCursorTraceDisplayDisplay
            // 
            cbxCursorTraceDisplayDisplay.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxCursorTraceDisplayDisplay.FormattingEnabled = true;
            resources.ApplyResources(cbxCursorTraceDisplayDisplay, "cbxCursorTraceDisplayDisplay");
            cbxCursorTraceDisplayDisplay.Name = "cbxCursorTraceDisplayDisplay";
            cbxCursorTraceDisplayDisplay.SelectedIndexChanged += new EventHandler(CmbCursorTraceDisplayDisplay_SelectedIndexChanged);
            // 
            // label56
            // 
            resources.ApplyResources(label56, "label56");
            label56.Name = "label56";
            // 
            // tabPage6
            // 
            resources.ApplyResources(tabPage6, "tabPage6");
            tabPage6.Controls.Add(grpEventTrigger);
            tabPage6.Controls.Add(grpEventAnalyze);
            tabPage6.Controls.Add(grpEventAny);
            tabPage6.Name = "tabPage6";
            tabPage6.UseVisualStyleBackColor = true;
            // 
            // grpEventTrigger
            // 
            resources.ApplyResources(grpEventTrigger, "grpEventTrigger");
            grpEventTrigger.Controls.Add(grpEventTriggerDisplay);
            grpEventTrigger.Name = "grpEventTrigger";
            grpEventTrigger.TabStop = false;
            // 
            // grpEventTriggerDisplay
            // 
            resources.ApplyResources(grpEventTriggerDisplay, "grpEventTriggerDisplay");
            grpEventTriggerDisplay.Controls.Add(grpEventTriggerDisplayItem);
            grpEventTriggerDisplay.Controls.Add(cbxEventTriggerDisplayDisplay);
            grpEventTriggerDisplay.Controls.Add(label70);
            grpEventTriggerDisplay.Name = "grpEventTriggerDisplay";
            grpEventTriggerDisplay.TabStop = false;
            // 
            // grpEventTriggerDisplayItem
            // 
            resources.ApplyResources(grpEventTriggerDisplayItem, "grpEventTriggerDisplayItem");
            grpEventTriggerDisplayItem.Controls.Add(chkEventTriggerDisplayHour);
            grpEventTriggerDisplayItem.Controls.Add(chkEventTriggerDisplayItemKind);
            grpEventTriggerDisplayItem.Name = "grpEventTriggerDisplayItem";
            grpEventTriggerDisplayItem.TabStop = false;
            // 
            // chkEventTriggerDisplayHour
            // 
            resources.ApplyResources(chkEventTriggerDisplayHour, "chkEventTriggerDisplayHour");
            chkEventTriggerDisplayHour.Name = "chkEventTriggerDisplayHour";
            chkEventTriggerDisplayHour.UseVisualStyleBackColor = true;
            // 
            // chkEventTriggerDisplayItemKind
            // 
            resources.ApplyResources(chkEventTriggerDisplayItemKind, "chkEventTriggerDisplayItemKind");
            chkEventTriggerDisplayItemKind.Name = "chkEventTriggerDisplayItemKind";
            chkEventTriggerDisplayItemKind.UseVisualStyleBackColor = true;
            // 
            // cbxEventTriggerDisplayDisplay
            // 
            cbxEventTriggerDisplayDisplay.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxEventTriggerDisplayDisplay.FormattingEnabled = true;
            resources.ApplyResources(cbxEventTriggerDisplayDisplay, "cbxEventTriggerDisplayDisplay");
            cbxEventTriggerDisplayDisplay.Name = "cbxEventTriggerDisplayDisplay";
            cbxEventTriggerDisplayDisplay.SelectedIndexChanged += new EventHandler(CmbEventAnyDisplayDisplay_SelectedIndexChanged);
            // 
            // label70
            // 
            resources.ApplyResources(label70, "label70");
            label70.Name = "label70";
            // 
            // grpEventAnalyze
            // 
            resources.ApplyResources(grpEventAnalyze, "grpEventAnalyze");
            grpEventAnalyze.Controls.Add(grpEventAnalyzeDisplayAction);
            grpEventAnalyze.Controls.Add(grpEventAnalyzeDisplay);
            grpEventAnalyze.Name = "grpEventAnalyze";
            grpEventAnalyze.TabStop = false;
            // 
            // grpEventAnalyzeDisplayAction
            // 
            resources.ApplyResources(grpEventAnalyzeDisplayAction, "grpEventAnalyzeDisplayAction");
            grpEventAnalyzeDisplayAction.Controls.Add(chkEventAnalyzeActionAddComment);
            grpEventAnalyzeDisplayAction.Controls.Add(chkEventAnalyzeActionMouseOverInfo);
            grpEventAnalyzeDisplayAction.Name = "grpEventAnalyzeDisplayAction";
            grpEventAnalyzeDisplayAction.TabStop = false;
            // 
            // chkEventAnalyzeActionAddComment
            // 
            resources.ApplyResources(chkEventAnalyzeActionAddComment, "chkEventAnalyzeActionAddComment");
            chkEventAnalyzeActionAddComment.Name = "chkEventAnalyzeActionAddComment";
            chkEventAnalyzeActionAddComment.UseVisualStyleBackColor = true;
            // 
            // chkEventAnalyzeActionMouseOverInfo
            // 
            resources.ApplyResources(chkEventAnalyzeActionMouseOverInfo, "chkEventAnalyzeActionMouseOverInfo");
            chkEventAnalyzeActionMouseOverInfo.Name = "chkEventAnalyzeActionMouseOverInfo";
            chkEventAnalyzeActionMouseOverInfo.UseVisualStyleBackColor = true;
            // 
            // grpEventAnalyzeDisplay
            // 
            resources.ApplyResources(grpEventAnalyzeDisplay, "grpEventAnalyzeDisplay");
            grpEventAnalyzeDisplay.Controls.Add(grpEventAnalyzeDisplayItem);
            grpEventAnalyzeDisplay.Controls.Add(cbxEventAnalyzeDisplayDisplay);
            grpEventAnalyzeDisplay.Controls.Add(label69);
            grpEventAnalyzeDisplay.Name = "grpEventAnalyzeDisplay";
            grpEventAnalyzeDisplay.TabStop = false;
            // 
            // grpEventAnalyzeDisplayItem
            // 
            resources.ApplyResources(grpEventAnalyzeDisplayItem, "grpEventAnalyzeDisplayItem");
            grpEventAnalyzeDisplayItem.Controls.Add(chkEventAnalyzeDisplayItemMargin);
            grpEventAnalyzeDisplayItem.Controls.Add(chkEventAnalyzeDisplayItemChannel);
            grpEventAnalyzeDisplayItem.Controls.Add(chkEventAnalyzeDisplayItemComment);
            grpEventAnalyzeDisplayItem.Controls.Add(chkEventAnalyzeDisplayItemHour);
            grpEventAnalyzeDisplayItem.Controls.Add(chkEventAnalyzeDisplayItemModelName);
            grpEventAnalyzeDisplayItem.Controls.Add(chkEventAnalyzeDisplayItemType);
            grpEventAnalyzeDisplayItem.Name = "grpEventAnalyzeDisplayItem";
            grpEventAnalyzeDisplayItem.TabStop = false;
            // 
            // chkEventAnalyzeDisplayItemMargin
            // 
            resources.ApplyResources(chkEventAnalyzeDisplayItemMargin, "chkEventAnalyzeDisplayItemMargin");
            chkEventAnalyzeDisplayItemMargin.Name = "chkEventAnalyzeDisplayItemMargin";
            chkEventAnalyzeDisplayItemMargin.UseVisualStyleBackColor = true;
            // 
            // chkEventAnalyzeDisplayItemChannel
            // 
            resources.ApplyResources(chkEventAnalyzeDisplayItemChannel, "chkEventAnalyzeDisplayItemChannel");
            chkEventAnalyzeDisplayItemChannel.Name = "chkEventAnalyzeDisplayItemChannel";
            chkEventAnalyzeDisplayItemChannel.UseVisualStyleBackColor = true;
            // 
            // chkEventAnalyzeDisplayItemComment
            // 
            resources.ApplyResources(chkEventAnalyzeDisplayItemComment, "chkEventAnalyzeDisplayItemComment");
            chkEventAnalyzeDisplayItemComment.Name = "chkEventAnalyzeDisplayItemComment";
            chkEventAnalyzeDisplayItemComment.UseVisualStyleBackColor = true;
            // 
            // chkEventAnalyzeDisplayItemHour
            // 
            resources.ApplyResources(chkEventAnalyzeDisplayItemHour, "chkEventAnalyzeDisplayItemHour");
            chkEventAnalyzeDisplayItemHour.Name = "chkEventAnalyzeDisplayItemHour";
            chkEventAnalyzeDisplayItemHour.UseVisualStyleBackColor = true;
            // 
            // chkEventAnalyzeDisplayItemModelName
            // 
            resources.ApplyResources(chkEventAnalyzeDisplayItemModelName, "chkEventAnalyzeDisplayItemModelName");
            chkEventAnalyzeDisplayItemModelName.Name = "chkEventAnalyzeDisplayItemModelName";
            chkEventAnalyzeDisplayItemModelName.UseVisualStyleBackColor = true;
            // 
            // chkEventAnalyzeDisplayItemType
            // 
            resources.ApplyResources(chkEventAnalyzeDisplayItemType, "chkEventAnalyzeDisplayItemType");
            chkEventAnalyzeDisplayItemType.Name = "chkEventAnalyzeDisplayItemType";
            chkEventAnalyzeDisplayItemType.UseVisualStyleBackColor = true;
            // 
            // cbxEventAnalyzeDisplayDisplay
            // 
            cbxEventAnalyzeDisplayDisplay.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxEventAnalyzeDisplayDisplay.FormattingEnabled = true;
            resources.ApplyResources(cbxEventAnalyzeDisplayDisplay, "cbxEventAnalyzeDisplayDisplay");
            cbxEventAnalyzeDisplayDisplay.Name = "cbxEventAnalyzeDisplayDisplay";
            cbxEventAnalyzeDisplayDisplay.SelectedIndexChanged += new EventHandler(CmbEventAnyDisplayDisplay_SelectedIndexChanged);
            // 
            // label69
            // 
            resources.ApplyResources(label69, "label69");
            label69.Name = "label69";
            // 
            // grpEventAny
            // 
            resources.ApplyResources(grpEventAny, "grpEventAny");
            grpEventAny.Controls.Add(grpEventAnyDisplayAction);
            grpEventAny.Controls.Add(grpEventAnyDisplay);
            grpEventAny.Name = "grpEventAny";
            grpEventAny.TabStop = false;
            // 
            // grpEventAnyDisplayAction
            // 
            resources.ApplyResources(grpEventAnyDisplayAction, "grpEventAnyDisplayAction");
            grpEventAnyDisplayAction.Controls.Add(chkEventAnyDisplayActionAddComment);
            grpEventAnyDisplayAction.Controls.Add(chkEventAnyDisplayActionMouseOverInfo);
            grpEventAnyDisplayAction.Name = "grpEventAnyDisplayAction";
            grpEventAnyDisplayAction.TabStop = false;
            // 
            // chkEventAnyDisplayActionAddComment
            // 
            resources.ApplyResources(chkEventAnyDisplayActionAddComment, "chkEventAnyDisplayActionAddComment");
            chkEventAnyDisplayActionAddComment.Name = "chkEventAnyDisplayActionAddComment";
            chkEventAnyDisplayActionAddComment.UseVisualStyleBackColor = true;
            // 
            // chkEventAnyDisplayActionMouseOverInfo
            // 
            resources.ApplyResources(chkEventAnyDisplayActionMouseOverInfo, "chkEventAnyDisplayActionMouseOverInfo");
            chkEventAnyDisplayActionMouseOverInfo.Name = "chkEventAnyDisplayActionMouseOverInfo";
            chkEventAnyDisplayActionMouseOverInfo.UseVisualStyleBackColor = true;
            // 
            // grpEventAnyDisplay
            // 
            resources.ApplyResources(grpEventAnyDisplay, "grpEventAnyDisplay");
            grpEventAnyDisplay.Controls.Add(grpEventAnyDisplayItem);
            grpEventAnyDisplay.Controls.Add(cbxEventAnyDisplayDisplay);
            grpEventAnyDisplay.Controls.Add(label72);
            grpEventAnyDisplay.Name = "grpEventAnyDisplay";
            grpEventAnyDisplay.TabStop = false;
            // 
            // grpEventAnyDisplayItem
            // 
            resources.ApplyResources(grpEventAnyDisplayItem, "grpEventAnyDisplayItem");
            grpEventAnyDisplayItem.Controls.Add(chkEventAnyDisplayItemComment);
            grpEventAnyDisplayItem.Controls.Add(chkEventAnyDisplayItemHour);
            grpEventAnyDisplayItem.Name = "grpEventAnyDisplayItem";
            grpEventAnyDisplayItem.TabStop = false;
            // 
            // chkEventAnyDisplayItemComment
            // 
            resources.ApplyResources(chkEventAnyDisplayItemComment, "chkEventAnyDisplayItemComment");
            chkEventAnyDisplayItemComment.Name = "chkEventAnyDisplayItemComment";
            chkEventAnyDisplayItemComment.UseVisualStyleBackColor = true;
            // 
            // chkEventAnyDisplayItemHour
            // 
            resources.ApplyResources(chkEventAnyDisplayItemHour, "chkEventAnyDisplayItemHour");
            chkEventAnyDisplayItemHour.Name = "chkEventAnyDisplayItemHour";
            chkEventAnyDisplayItemHour.UseVisualStyleBackColor = true;
            // 
            // cbxEventAnyDisplayDisplay
            // 
            cbxEventAnyDisplayDisplay.DropDownStyle = ComboBoxStyle.DropDownList;
            cbxEventAnyDisplayDisplay.FormattingEnabled = true;
            resources.ApplyResources(cbxEventAnyDisplayDisplay, "cbxEventAnyDisplayDisplay");
            cbxEventAnyDisplayDisplay.Name = "cbxEventAnyDisplayDisplay";
            cbxEventAnyDisplayDisplay.SelectedIndexChanged += new EventHandler(CmbEventAnyDisplayDisplay_SelectedIndexChanged);
            // 
            // label72
            // 
            resources.ApplyResources(label72, "label72");
            label72.Name = "label72";
            // 
            // btnCancel
            // 
            resources.ApplyResources(btnCancel, "btnCancel");
            btnCancel.DialogResult = DialogResult.Cancel;
            btnCancel.Name = "btnCancel";
            btnCancel.UseVisualStyleBackColor = true;
            // 
            // btnApply
            // 
            resources.ApplyResources(btnApply, "btnApply");
            btnApply.Name = "btnApply";
            btnApply.UseVisualStyleBackColor = true;
            btnApply.Click += new EventHandler(BtnApply_Click);
            // 
            // btnOK
            // 
            resources.ApplyResources(btnOK, "btnOK");
            btnOK.DialogResult = DialogResult.OK;
            btnOK.Name = "btnOK";
            btnOK.UseVisualStyleBackColor = true;
            btnOK.Click += new EventHandler(BtnOK_Click);
            // 
            // FormWaveformDisplaySettings
            // 
            resources.ApplyResources(this, "$this");
            AutoScaleMode = AutoScaleMode.Font;
            Controls.Add(btnOK);
            Controls.Add(btnApply);
            Controls.Add(btnCancel);
            Controls.Add(tabControl1);
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "FormWaveformDisplaySettings";
            ShowIcon = false;
            ShowInTaskbar = false;
            Load += new EventHandler(FormWaveformDisplaySettings_Load);
            tabControl1.ResumeLayout(false);
            tabPage1.ResumeLayout(false);
            grpGeneralUsageGuide.ResumeLayout(false);
            grpGeneralUsageGuide.PerformLayout();
            groupBox6.ResumeLayout(false);
            groupBox6.PerformLayout();
            grpGeneralDisplayItem.ResumeLayout(false);
            grpGeneralDisplayItem.PerformLayout();
            grpGeneralBackground.ResumeLayout(false);
            grpGeneralBackground.PerformLayout();
            grpGeneralDisplay.ResumeLayout(false);
            grpGeneralDisplay.PerformLayout();
            tabPage2.ResumeLayout(false);
            tabPage2.PerformLayout();
            grpTimeAxisAction.ResumeLayout(false);
            grpTimeAxisAction.PerformLayout();
            grpTimeAxisMargin.ResumeLayout(false);
            grpTimeAxisAuxGrid.ResumeLayout(false);
            grpTimeAxisAuxGrid.PerformLayout();
            grpTimeAxisGrdiLine.ResumeLayout(false);
            grpTimeAxisGrdiLine.PerformLayout();
            grpTimeAxisScaleLabel.ResumeLayout(false);
            grpTimeAxisScaleLabelFont.ResumeLayout(false);
            grpTimeAxisScaleLabelFont.PerformLayout();
            grpTimeAxisScaleLine.ResumeLayout(false);
            grpTimeAxisScaleLine.PerformLayout();
            grpTimeAxisTitle.ResumeLayout(false);
            grpTimeAxisTitle.PerformLayout();
            grpTimeAxisTitleFont.ResumeLayout(false);
            grpTimeAxisTitleFont.PerformLayout();
            grpTimeAxis.ResumeLayout(false);
            grpTimeAxis.PerformLayout();
            tabPage3.ResumeLayout(false);
            grpValueAxisAction.ResumeLayout(false);
            grpValueAxisAction.PerformLayout();
            grpValueAxisMargin.ResumeLayout(false);
            groupBox1.ResumeLayout(false);
            groupBox1.PerformLayout();
            grpValueAxisAuxGridLine.ResumeLayout(false);
            grpValueAxisAuxGridLine.PerformLayout();
            grpValueAxisGridLine.ResumeLayout(false);
            grpValueAxisGridLine.PerformLayout();
            grpValueAxisScaleLabel.ResumeLayout(false);
            grpValueAxisScaleLabel.PerformLayout();
            groupBox21.ResumeLayout(false);
            groupBox21.PerformLayout();
            grpValueAxisScaleLine.ResumeLayout(false);
            grpValueAxisScaleLine.PerformLayout();
            grpValueAxisTitle.ResumeLayout(false);
            grpValueAxisTitle.PerformLayout();
            grpValueAxisTitleFont.ResumeLayout(false);
            grpValueAxisTitleFont.PerformLayout();
            grpValueAxisDisplay.ResumeLayout(false);
            grpValueAxisDisplay.PerformLayout();
            tabPage4.ResumeLayout(false);
            grpChannelUnit.ResumeLayout(false);
            grpChannelUnit.PerformLayout();
            grpChannelCommon.ResumeLayout(false);
            grpChannelCommon.PerformLayout();
            groupBox27.ResumeLayout(false);
            groupBox27.PerformLayout();
            tabPage5.ResumeLayout(false);
            grpCursorItem.ResumeLayout(false);
            grpCursorItem.PerformLayout();
            grpCursorHAB.ResumeLayout(false);
            grpCursorHABAction.ResumeLayout(false);
            grpCursorHABAction.PerformLayout();
            grpCursorHABDisplay.ResumeLayout(false);
            grpCursorHABDisplay.PerformLayout();
            grpCursorAB.ResumeLayout(false);
            grpCursorABAction.ResumeLayout(false);
            grpCursorABAction.PerformLayout();
            grpCursorABDisplay.ResumeLayout(false);
            grpCursorABDisplay.PerformLayout();
            grpCursorTrace.ResumeLayout(false);
            grpCursorTraceAction.ResumeLayout(false);
            grpCursorTraceAction.PerformLayout();
            grpCursorTraceDisplay.ResumeLayout(false);
            grpCursorTraceDisplay.PerformLayout();
            tabPage6.ResumeLayout(false);
            grpEventTrigger.ResumeLayout(false);
            grpEventTriggerDisplay.ResumeLayout(false);
            grpEventTriggerDisplay.PerformLayout();
            grpEventTriggerDisplayItem.ResumeLayout(false);
            grpEventTriggerDisplayItem.PerformLayout();
            grpEventAnalyze.ResumeLayout(false);
            grpEventAnalyzeDisplayAction.ResumeLayout(false);
            grpEventAnalyzeDisplayAction.PerformLayout();
            grpEventAnalyzeDisplay.ResumeLayout(false);
            grpEventAnalyzeDisplay.PerformLayout();
            grpEventAnalyzeDisplayItem.ResumeLayout(false);
            grpEventAnalyzeDisplayItem.PerformLayout();
            grpEventAny.ResumeLayout(false);
            grpEventAnyDisplayAction.ResumeLayout(false);
            grpEventAnyDisplayAction.PerformLayout();
            grpEventAnyDisplay.ResumeLayout(false);
            grpEventAnyDisplay.PerformLayout();
            grpEventAnyDisplayItem.ResumeLayout(false);
            grpEventAnyDisplayItem.PerformLayout();
            ResumeLayout(false);
        }

        #endregion デザイナー
    }
}
