/*
 * Lets the user pick one channel of the current wave and a search method, then finds a data
 * position and asks subscribers to place the event flag there by raising WaveListEvent with
 * EVENT_FLAG_SET. SetWaveNo and SelectChannel rebuild the channel list from the shared
 * WaveViewerModel singleton for the wave in waveNo. SelectChange shows only the inputs that the
 * chosen method needs and fills them from the chart cursors. BtnSearch_Click and SerachFunction
 * turn those inputs into a data index through the channel's metadata. The cursor-position group is
 * disabled whenever inputs change and enabled only after a search places the flag. Change handlers
 * are attached in WaveformPanel_Load, after the initial selections are made.
 */
using static BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Panels;
using BRILAVEL.GENNECT.One.TimeSeries.Panels.View;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    public partial class WaveformPanel : UserControl
    {
        /// <summary>
        /// Index of the wave this panel works on, used for viewer.LayoutMeta.Wave,
        /// WaveViewerPlotModels and every per-wave axis query. Only SetWaveNo changes it, so until
        /// then wave 0 is used.
        /// </summary>
        private int waveNo = 0;

        #region プロパティ

        /// <summary>
        /// Casts the combo index straight to the enum, so the order of the eight cmbSearchMethod
        /// items must match the AnalysisConditionType values starting at 0. With no selection the
        /// cast gives -1, which matches no case in the switches below.
        /// </summary>
        private AnalysisConditionType SearchMethod { get { return (AnalysisConditionType)this.cmbSearchMethod.SelectedIndex; } }

        #endregion プロパティ

        #region イベント

        /// <summary>
        /// Tag carries a double position for EVENT_FLAG_SET (NaN to clear the flag) or a Dictionary
        /// for EVENT_MOVE_CURSOR_AB; see OnWaveListEvent for how it is raised.
        /// </summary>
        public event WaveListEventHandler WaveListEvent;

        #endregion イベント

        #region フィールド

        /// <summary>
        /// Every method-specific input and label, which SelectChange hides before it shows the ones
        /// the method needs. The list is filled in WaveformPanel_Load, so before Load SelectChange
        /// hides nothing.
        /// </summary>
        private List<Control> mSerachCmd = new List<Control>();
        #endregion フィールド

        #region コンストラクタ

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public WaveformPanel()
        {
            // The SelectedIndexChanged handlers are not attached here; WaveformPanel_Load attaches
            // them after it sets the starting selections.
            InitializeComponent();
        }
        #endregion コンストラクタ

        #region 外部メソッド
        /// <summary>
        /// ウエーブ番号設定
        /// </summary>
        /// <param name="wave_no">ウエーブ番号</param>
        public void SetWaveNo( int wave_no )
        {
            // Takes the selected item before the list is rebuilt, because CreateChannelComboBox
            // replaces every item with a new ComboBoxChannelItem.
            ComboBoxChannelItem item = null;
            if (this.cmbChannelDesignation.SelectedIndex >= 0) {
                item = this.cmbChannelDesignation.Items[ this.cmbChannelDesignation.SelectedIndex ] as ComboBoxChannelItem;
            }

            // Must be set before CreateChannelComboBox, which reads LayoutMeta.Wave[waveNo] to
            // decide which channels appear.
            this.waveNo = wave_no;

            // The rebuild already keeps the previous channel when its Id is still shown and
            // otherwise selects the first item.
            this.CreateChannelComboBox();
            if (this.cmbChannelDesignation.Items.Count != 0) {
                // The panel is usable only while the wave shows at least one channel; every search
                // handler indexes the list with SelectedIndex.
                this.Enabled = true;

                // 前回の選択チャンネルを確保
                if (item == null) {
                    // With nothing selected before, the first shown channel becomes the search
                    // target.
                    this.cmbChannelDesignation.SelectedIndex = 0;
                } else {
                    for (int i = 0; i < this.cmbChannelDesignation.Items.Count; i++) {
                        // The casts to object make this a reference comparison rather than any
                        // overloaded ==. When no item matches, the selection that
                        // CreateChannelComboBox chose stays.
                        if ((object)(this.cmbChannelDesignation.Items[ i ] as ComboBoxChannelItem) == (object)item) {
                            this.cmbChannelDesignation.SelectedIndex = i;
                            break;
                        }
                    }
                }
            } else {
                // With no channels shown, the whole control is disabled, so no button handler can
                // run against an empty list.
                this.Enabled = false;
            }
        }

        /// <summary>
        /// チャンネルを選択させる
        /// </summary>
        /// <param name="id">チャンネルのID</param>
        public void SelectChannel( string id )
        {
            // Detaching the handler means the rebuild and its restored selection do not run
            // SelectChange and SearchReset. Removing a handler that is not attached has no effect.
            this.cmbChannelDesignation.SelectedIndexChanged -= new EventHandler( this.CmbChannelDesignation_SelectedIndexChanged );

            this.CreateChannelComboBox();
            // A channel shown or hidden in the current wave changes whether the panel is usable,
            // as SetWaveNo decides it when the wave is chosen.
            this.Enabled = this.cmbChannelDesignation.Items.Count != 0;

            this.cmbChannelDesignation.SelectedIndexChanged += new EventHandler( this.CmbChannelDesignation_SelectedIndexChanged );

            // The requested channel is chosen with the handler attached, so a change of channel
            // rebuilds the inputs. An id not shown in this wave leaves the selection unchanged.
            for (int i = 0; i < this.cmbChannelDesignation.Items.Count; i++) {
                if ((this.cmbChannelDesignation.Items[ i ] as ComboBoxChannelItem).Id == id) {
                    this.cmbChannelDesignation.SelectedIndex = i;
                    break;
                }
            }
        }

        /// <summary>
        /// 表示更新
        /// </summary>
        /// <param name="cursorMode">カーソルのモード</param>
        /// <param name="pos">設定する値</param>
        public void SelectCursorPos( CursorMode cursorMode, double pos )
        {
            // Copies a cursor position from the chart into the input that the current method uses.
            // Only Time, Level and Window react, and each reacts only to the cursor it reads; any
            // other pair returns without change.
            WaveViewerModel viewer = WaveViewerModel.GetInstance();
            switch (this.SearchMethod) {
                case AnalysisConditionType.Time: {
                        // The time search follows only the flag cursor.
                        if (cursorMode != CursorMode.Flag) return;
                        if (viewer.GetAbsoluteX( this.waveNo ) == AxisMode.DateTime) {
                            // On a date-time axis, pos is an OLE Automation date, so FromOADate
                            // turns it back into a DateTime.
                            this.dtpSearchTime.Value = DateTime.FromOADate( pos );
                        } else {
                            AxisRelativeMode relativeXAxis = viewer.GetRelativeX( this.waveNo );
                            // Assumes a channel is selected; the point conversion below needs that
                            // channel's sampling interval.
                            var id = (this.cmbChannelDesignation.Items[ this.cmbChannelDesignation.SelectedIndex ] as ComboBoxChannelItem).Id;
                            ChannelTimeSeriesExperiment channel = viewer.ChannelRepositorys.Channels.Find( x => x.Meta._Id == id );
                            // ポイント数表示系が異なるので、ここで適合させる
                            if (relativeXAxis == AxisRelativeMode.SamplingRelative) {// ポイント表示
                                var intrval = channel.Meta._Time._Interval._Interval;
                                // Converts an axis position in seconds to a point number. For
                                // example, 0.5 / 0.001 = 500. Positions below the box's minimum
                                // (0, or minus the trigger point) are clamped to that minimum
                                // instead of being passed to the NumericUpDown.
                                var point = pos / intrval;
                                if (point < (double)this.numSearchPoint.Minimum) {
                                    this.numSearchPoint.Value = this.numSearchPoint.Minimum;
                                } else {
                                    this.numSearchPoint.Value = (decimal)point;
                                }
                            } else {
                                // On a seconds axis, the position is already in the unit that
                                // timeControl holds.
                                this.timeControl.Value = pos;
                            }
                        }
                    }
                    break;
                case AnalysisConditionType.Level: {
                        // The level value follows cursor A only, as SelectChange fills it from
                        // cursor A.
                        if (cursorMode != CursorMode.CursorA) return;
                        this.numSearchValue1.Value = pos;
                    }
                    break;
                case AnalysisConditionType.Window: {
                        // Cursor A sets numSearchValue1, the upper limit, and cursor B sets
                        // numSearchValue2, the lower limit, as SelectChange labels them; other
                        // cursors are ignored.
                        if (cursorMode == CursorMode.CursorA) {
                            this.numSearchValue1.Value = pos;
                        } else if (cursorMode == CursorMode.CursorB) {
                            this.numSearchValue2.Value = pos;
                        }
                    }
                    break;
            }
        }

        /// <summary>
        /// Re-runs SelectChange, so the visible inputs, ranges and cursor-based values match the
        /// current axis settings and cursors. This also disables the cursor-position group.
        /// </summary>
        public void UpdateWindow()
        {
            this.SelectChange();
        }
        #endregion 外部メソッド

        #region 内部メソッド

        /// <summary>
        /// Raises WaveListEvent only when a handler is attached; with none, the request is dropped.
        /// </summary>
        private void OnWaveListEvent( WaveListEventArgs waveListEventArgs )
        {
            if (this.WaveListEvent != null) {
                this.WaveListEvent( this, waveListEventArgs );
            }
        }

        /// <summary>
        /// Disables the cursor-position group, so its buttons act only after a new search has
        /// placed the flag with the current settings.
        /// </summary>
        private void SearchReset()
        {
            this.grpSearchPosition.Enabled = false;
        }
        #endregion 内部メソッド

        #region pirvateメソッド
        private void WaveformPanel_Load( object sender, EventArgs e )
        {
            // Registers every method-specific control so that SelectChange can hide them all
            // before showing the current method's set.
            this.mSerachCmd.Add( this.lblSearchItem1 );
            this.mSerachCmd.Add( this.lblSearchItem2 );
            this.mSerachCmd.Add( this.lblSearchItem3 );
            this.mSerachCmd.Add( this.dtpSearchTime );
            this.mSerachCmd.Add( this.numSearchValue1 );
            this.mSerachCmd.Add( this.numSearchValue2 );
            this.mSerachCmd.Add( this.numSearchValue3 );
            this.mSerachCmd.Add( this.cmbSlope );
            this.mSerachCmd.Add( this.cmbInOut );
            this.mSerachCmd.Add( this.cmbChange );
            this.mSerachCmd.Add( this.timeControl );
            this.mSerachCmd.Add( this.numSearchPoint );

            // CreateChannelComboBox selects index 0 whenever it adds items, so SelectedIndex is
            // valid here when the list is not empty. The time input then steps by that channel's
            // sampling interval.
            if (this.cmbChannelDesignation.Items.Count != 0) {
                WaveViewerModel viewer = WaveViewerModel.GetInstance();
                ComboBoxChannelItem combo_item = this.cmbChannelDesignation.Items[ this.cmbChannelDesignation.SelectedIndex ] as ComboBoxChannelItem;
                ChannelTimeSeriesExperiment channel = viewer.ChannelRepositorys.Channels.Find( x => x.Meta._Id == combo_item.Id );
                this.timeControl.Interval = channel.Meta._Time._Interval._Interval;
            }
            else {
                // With no channels shown, a step of 1.0 is used.
                this.timeControl.Interval = 1.0;
            }

            this.timeControl.Format = WaveViewerModel.GetInstance().TimeIncFormat;

            // Item order must match SlopUpDown, because the selected index is cast to it in
            // SerachFunction and BtnMoveCursorEvent_Click.
            this.cmbSlope.Items.Add( Resources.TS_TXT_COMMON_UP );
            this.cmbSlope.Items.Add( Resources.TS_TXT_COMMON_DOWN );

            // Item order must match WindowInOut, which the index is cast to when the window search
            // or event is built.
            this.cmbInOut.Items.Add( "IN" );
            this.cmbInOut.Items.Add( "OUT" );

            // Item order must match VariationUpDown, used the same way for variation searches.
            this.cmbChange.Items.Add( Resources.TS_TXT_COMMON_INCREASE );
            this.cmbChange.Items.Add( Resources.TS_TXT_COMMON_DECREASE );

            // cmbCursor's index is cast to CursorMode in BtnMoveCursorThis_Click, so its item
            // order must follow that enum from 0.
            this.cmbCursor.SelectedIndex = 0;
            this.cmbSearchRange.SelectedIndex = 0;
            this.cmbSearchMethod.SelectedIndex = 0;
            this.cmbInOut.SelectedIndex = 0;

            // Runs once for the starting selections. The handlers are attached after these
            // assignments, so the index changes above do not trigger SelectChange or SearchReset.
            this.SelectChange();

            // イベントを登録
            this.cmbSearchMethod.SelectedIndexChanged += new System.EventHandler( this.SearchMethod_SelectedIndexChanged );
            // From now on, a channel change rebuilds the inputs and clears the last search result.
            this.cmbChannelDesignation.SelectedIndexChanged += new System.EventHandler( this.CmbChannelDesignation_SelectedIndexChanged );
            this.cmbSearchRange.SelectedIndexChanged += new EventHandler( this.CmbSearchRange_SelectedIndexChanged );
            this.cmbInOut.SelectedIndexChanged += new EventHandler( this.CmbInOut_SelectedIndexChanged );
        }

        /// <summary>
        /// A new search range makes the last result stale, so the cursor-position buttons are
        /// disabled.
        /// </summary>
        private void CmbSearchRange_SelectedIndexChanged( object sender, EventArgs e )
        {
            this.SearchReset();
        }

        /// <summary>
        /// Switching between IN and OUT changes what a window hit means, so the last result is
        /// dropped as well.
        /// </summary>
        private void CmbInOut_SelectedIndexChanged( object sender, EventArgs e )
        {
            this.SearchReset();
        }

        /// <summary>
        /// チャンネル選択用のコンボボックスを作成する
        /// </summary>
        private void CreateChannelComboBox()
        {
            // Rebuilds the channel list for waveNo and keeps the current channel when it is still
            // shown.
            WaveViewerModel viewer = WaveViewerModel.GetInstance();
            // Holds the previous item only to read its Id, because the items are replaced below.
            ComboBoxChannelItem item = null;
            if (this.cmbChannelDesignation.SelectedIndex != -1) {
                item = this.cmbChannelDesignation.Items[ this.cmbChannelDesignation.SelectedIndex ] as ComboBoxChannelItem;
            }

            this.cmbChannelDesignation.Items.Clear();

            // Walks the repository channels in order and adds those flagged Selected in this
            // wave's layout. Every repository channel Id is looked up in the wave's
            // ChannelDictionary.
            foreach (ChannelTimeSeriesExperiment info in viewer.ChannelRepositorys.Channels) {
                LayoutMeta.WaveObject.ChannelDataObject.ChannelObject.MetaInfoObject metaInfo = viewer.LayoutMeta.Wave[ this.waveNo ].ChannelData.ChannelDictionary[ info.Meta._Id ].MetaInfo;
                if (viewer.LayoutMeta.Wave[ this.waveNo ].ChannelData.ChannelDictionary[ info.Meta._Id ].Selected) {
                    this.cmbChannelDesignation.Items.Add( new ComboBoxChannelItem( metaInfo ) );
                }
            }

            // An empty list disables the combo and leaves SelectedIndex at -1, which SelectChange
            // treats as nothing to show.
            if (this.cmbChannelDesignation.Items.Count == 0) {
                this.cmbChannelDesignation.Enabled = false;
                return;
            }

            // The match is by Id, so the same channel stays selected across rebuilds even though
            // its item object is new.
            if (item != null) {
                for (int i = 0; i < this.cmbChannelDesignation.Items.Count; i++) {
                    if ((this.cmbChannelDesignation.Items[ i ] as ComboBoxChannelItem).Id == item.Id) {
                        this.cmbChannelDesignation.SelectedIndex = i;
                        break;
                    }
                }
            }

            this.cmbChannelDesignation.Enabled = true;
            // Falls back to the first channel. For example, if the previous Id was B and the list
            // is now A, C, index 0 (A) is selected.
            if (this.cmbChannelDesignation.SelectedIndex == -1) {
                this.cmbChannelDesignation.SelectedIndex = 0;
            }
        }

        /// <summary>
        /// SelectChange rebuilds the inputs for the new method, and SearchReset drops the result of
        /// the previous search.
        /// </summary>
        private void SearchMethod_SelectedIndexChanged( object sender, EventArgs e )
        {
            this.SelectChange();
            this.SearchReset();
        }

        /// <summary>
        /// A different channel changes units, ranges and cursor values, so the inputs are rebuilt
        /// and the last result is dropped.
        /// </summary>
        private void CmbChannelDesignation_SelectedIndexChanged( object sender, EventArgs e )
        {
            this.SelectChange();
            this.SearchReset();
        }

        /// <summary>
        /// Shows, places and fills the inputs for the current method and channel, and chooses
        /// between the Search button and the Prev/Next pair. Minimum, Maximum, MinInWidth and
        /// MaxInWidth have no case in the switch, so those methods show no inputs.
        /// </summary>
        private void SelectChange()
        {
            // Hides every method-specific control first, so no control from a previous method
            // stays visible.
            foreach (Control control in this.mSerachCmd) control.Visible = false;

            // With no channel selected, all inputs stay hidden and the buttons keep their previous
            // state.
            if (this.cmbChannelDesignation.SelectedIndex < 0) return;


            var unit = string.Empty; //　今選択中のチャンネルのユニット
            WaveViewerModel viewer = WaveViewerModel.GetInstance();
            AxisMode absoluteXAxis = viewer.GetAbsoluteX( this.waveNo );
            AxisRelativeMode relativeXAxis = viewer.GetRelativeX( this.waveNo );
            // True when the relative time axis puts zero at the left edge rather than at the
            // trigger.
            bool isLeftZero = viewer.GetTimeRelativeZeroPos( this.waveNo ) == TimeRelativeZeroPos.LeftEdge;

            ComboBoxChannelItem combo_item = this.cmbChannelDesignation.Items[ this.cmbChannelDesignation.SelectedIndex ] as ComboBoxChannelItem;
            // Layout data for this channel in this wave supplies the unit; the repository entry
            // below supplies sampling metadata.
            LayoutMeta.WaveObject.ChannelDataObject.ChannelObject ch = viewer.LayoutMeta.Wave[ this.waveNo ].ChannelData.ChannelDictionary[ combo_item.Id ];
            var info = viewer.ChannelRepositorys.Channels.Find( x => x.Meta._Id == combo_item.Id );

            unit = ch.MetaInfo.Unit;
            // The sub-group title repeats the selected method's text.
            this.grpSearchMethodSub.Text = this.cmbSearchMethod.Text;
            AnalysisConditionType searchMethod = (AnalysisConditionType)this.cmbSearchMethod.SelectedIndex;

            // Variation disables this box, so every other method turns it back on first.
            this.numSearchValue2.Enabled = true;

            // Both help icons start hidden; only Time, Level and Window show them.
            this.picHelp1.Visible =
                this.picHelp2.Visible = false;

            switch (searchMethod) {
                case AnalysisConditionType.Time: {
                        this.lblSearchItem1.Text = Resources.TS_TXT_COMMON_TIME;
                        this.lblSearchItem1.Visible = true;

                        // The flag cursor's X value gives the starting time. The channel Id is
                        // empty because the flag is not tied to one channel.
                        double xValue = viewer.GetCursorValue(this.waveNo, CursorMode.Flag, absoluteXAxis, string.Empty);
                        if (absoluteXAxis == AxisMode.DateTime) {
                            // _Start and _Stop are read as binary DateTime values and limit the
                            // picker to the channel's recording span.
                            this.dtpSearchTime.Min = DateTime.FromBinary( info.Meta._Time._Start );
                            this.dtpSearchTime.Max = DateTime.FromBinary( info.Meta._Time._Stop );
                            this.dtpSearchTime.Visible = true;
                            DateTime dateTime = DateTime.FromOADate( xValue );
                            // Set after Min and Max, so the value is checked against the channel's
                            // own span.
                            this.dtpSearchTime.Value = dateTime;
                        } else {
                            if (relativeXAxis == AxisRelativeMode.SamplingRelative) {
                                this.numSearchPoint.Visible = true;
                                // The point box, the time box and the date picker share one slot;
                                // the point box takes the picker's position and width.
                                this.numSearchPoint.Location = this.dtpSearchTime.Location;
                                this.numSearchPoint.Size = new Size( this.dtpSearchTime.Size.Width, this.numSearchPoint.Size.Height );
                                // With a trigger and zero at the trigger, points are counted from
                                // the trigger sample. For example, Count 1000 and trigger 200 give
                                // Minimum -200 and Maximum 799.
                                if (info.Meta._Time._Trigger._IsStart && isLeftZero) {
                                    var min = 0L - info.Meta._Time._Trigger._Start;
                                    var max = info.Meta._Data._Count - 1L - info.Meta._Time._Trigger._Start;
                                    this.numSearchPoint.Minimum = min;
                                    this.numSearchPoint.Maximum = max;

                                } else {
                                    // Without that shift, points run over every sample, for
                                    // example 0 to 999 for 1000 samples.
                                    this.numSearchPoint.Minimum = 0;
                                    this.numSearchPoint.Maximum = info.Meta._Data._Count - 1;
                                }
                            } else {
                                // Seconds axis: the time box replaces the picker in the same slot.
                                this.timeControl.Visible = true;
                                this.timeControl.Location = this.dtpSearchTime.Location;
                                this.timeControl.Size = new Size( this.dtpSearchTime.Size.Width, this.timeControl.Size.Height );

                                // The same shift as for points, in seconds. For example, Count
                                // 1000, trigger 200 and interval 0.001 give Min -0.2 and Max 0.8.
                                if (info.Meta._Time._Trigger._IsStart && isLeftZero) {
                                    var min = 0L - info.Meta._Time._Trigger._Start;
                                    var max = info.Meta._Data._Count - info.Meta._Time._Trigger._Start;
                                    this.timeControl.Min = min * info.Meta._Time._Interval._Interval;
                                    this.timeControl.Max = max * info.Meta._Time._Interval._Interval;
                                }
                                else {
                                    // Unshifted seconds run from 0 to Count times the interval,
                                    // for example 1000 × 0.001 = 1.0.
                                    this.timeControl.Min = 0;
                                    this.timeControl.Max = info.Meta._Data._Count * info.Meta._Time._Interval._Interval;
                                }
                                // The time box steps by one sample of the selected channel.
                                this.timeControl.Interval = info.Meta._Time._Interval._Interval;
                            }
                        }
                        this.picHelp1.Visible = true;
                        this.toolTip.SetToolTip( this.picHelp1, Resources.TS_DESC_TOOLTIP_EVENT_TIME );
                    }
                    break;
                case AnalysisConditionType.Level: {
                        this.lblSearchItem1.Text = Resources.TS_TXT_COMMON_LEVEL;
                        this.lblSearchItem1.Visible = true;

                        this.lblSearchItem2.Text = Resources.TS_TXT_COMMON_SLOPE;
                        this.lblSearchItem2.Visible = true;

                        // Level values are entered in the channel's own unit.
                        this.numSearchValue1.Unit = unit;
                        this.numSearchValue1.Visible = true;
                        // The starting level is cursor A's Y value for this channel.
                        this.numSearchValue1.Value = viewer.GetCursorValue( this.waveNo, CursorMode.CursorA, absoluteXAxis, combo_item.Id );

                        // The slope choice takes the second value slot.
                        this.cmbSlope.Location = this.numSearchValue2.Location;
                        this.cmbSlope.Visible = true;
                        // An earlier slope choice is kept; only an empty choice falls back to the
                        // first item.
                        if (this.cmbSlope.SelectedIndex == -1) {
                            this.cmbSlope.SelectedIndex = 0;
                        }
                        this.picHelp1.Visible = true;
                        this.toolTip.SetToolTip( this.picHelp1, Resources.TS_DESC_TOOLTIP_EVENT_LEVEL );
                    }
                    break;
                case AnalysisConditionType.Window: {
                        this.lblSearchItem1.Text = Resources.TS_TXT_COMMON_UPPER_LIMIT;
                        this.lblSearchItem1.Visible = true;

                        this.lblSearchItem2.Text = Resources.TS_TXT_COMMON_LOWER_LIMIT;
                        this.lblSearchItem2.Visible = true;

                        this.lblSearchItem3.Text = Resources.TS_TXT_COMMON_IN_OUT;
                        this.lblSearchItem3.Visible = true;

                        // Both limits use the channel's unit.
                        this.numSearchValue1.Unit = unit;
                        this.numSearchValue1.Visible = true;

                        this.numSearchValue2.Unit = unit;
                        this.numSearchValue2.Visible = true;

                        // Cursor A fills the upper limit and cursor B the lower, matching
                        // SelectCursorPos.
                        this.numSearchValue1.Value = viewer.GetCursorValue( this.waveNo, CursorMode.CursorA, absoluteXAxis, combo_item.Id );
                        this.numSearchValue2.Value = viewer.GetCursorValue( this.waveNo, CursorMode.CursorB, absoluteXAxis, combo_item.Id );

                        // The IN/OUT choice takes the third value slot.
                        this.cmbInOut.Location = this.numSearchValue3.Location;
                        this.cmbInOut.Visible = true;
                        if (this.cmbInOut.SelectedIndex == -1) {
                            this.cmbInOut.SelectedIndex = 0;
                        }
                        this.picHelp1.Visible = true;
                        this.picHelp2.Visible = true;
                        this.toolTip.SetToolTip( this.picHelp1, Resources.TS_DESC_TOOLTIP_EVENT_WINDOW_UP );
                        this.toolTip.SetToolTip( this.picHelp2, Resources.TS_DESC_TOOLTIP_EVENT_WINDOW_DOWN );
                    }
                    break;
                case AnalysisConditionType.Variation: {
                        this.lblSearchItem1.Text = Resources.TS_TXT_COMMON_CHANGE;
                        this.lblSearchItem1.Visible = true;

                        this.lblSearchItem2.Text = Resources.TS_TXT_COMMON_INTERVAL;
                        this.lblSearchItem2.Visible = true;

                        this.lblSearchItem3.Text = Resources.TS_TXT_COMMON_BANDWIDTH;
                        this.lblSearchItem3.Visible = true;

                        // The first box holds the amount of change, in the channel's unit.
                        this.numSearchValue1.Visible = true;
                        this.numSearchValue1.Unit = unit;

                        this.numSearchValue2.Visible = true;
                        // The interval box is read-only and shows the channel's sampling interval
                        // in seconds; BtnMoveCursorEvent_Click stores this value in the variation
                        // condition.
                        this.numSearchValue2.Enabled = false;
                        this.numSearchValue2.Value = info.Meta._Time._Interval._Interval;
                        this.numSearchValue2.Unit = "[S]";


                        // The increase/decrease choice takes the third value slot.
                        this.cmbChange.Location = this.numSearchValue3.Location;
                        this.cmbChange.Visible = true;
                        if (this.cmbChange.SelectedIndex == -1) {
                            this.cmbChange.SelectedIndex = 0;
                        }
                    }
                    break;
            }

            // These methods step from the flag to the next or previous hit, so they get Prev/Next.
            // Time, Minimum and Maximum give a single result and get the Search button.
            if (searchMethod == AnalysisConditionType.MaxInWidth ||
                searchMethod == AnalysisConditionType.MinInWidth ||
                searchMethod == AnalysisConditionType.Level ||
                searchMethod == AnalysisConditionType.Window ||
                searchMethod == AnalysisConditionType.Variation) {

                this.tlpFindPrevNext.Visible = true;
                this.btnSearch.Visible = false;
            } else {
                this.tlpFindPrevNext.Visible = false;
                this.btnSearch.Visible = true;
            }


            // 操作出来ない
            this.grpSearchPosition.Enabled = false;
        }

        /// <summary>
        /// チャンネル選択用のコンボボックスを描画する
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void CmbChannelDesignation_DrawItem( object sender, DrawItemEventArgs e )
        {
            // Indexes outside the list, such as -1, are not drawn.
            if (e.Index < 0 || e.Index >= this.cmbChannelDesignation.Items.Count) {
                return;
            }

            // アイテムに応じ文字列を決定
            string text = null;
            // Channel items draw their ToString text; any other item is drawn as a plain string.
            if (this.cmbChannelDesignation.Items[ e.Index ] is ComboBoxChannelItem) {
                text = ( this.cmbChannelDesignation.Items[ e.Index ] as ComboBoxChannelItem ).ToString();
            } else {
                text = this.cmbChannelDesignation.Items[ e.Index ] as string;
            }

            // 背景を描く
            e.DrawBackground();

            // 文字列を描く
            e.Graphics.DrawString( text, this.cmbChannelDesignation.Font, new SolidBrush( e.ForeColor ), e.Bounds );

            // フォーカス状態を描く
            e.DrawFocusRectangle();
        }

        #region カーソル操作
        /// <summary>
        /// Runs the single-result searches: Time places the flag at the entered time, and Minimum
        /// or Maximum place it at the extreme sample in the search range.
        /// </summary>
        private void BtnSearch_Click( object sender, EventArgs e )
        {
            long resultPos = 0;
            WaveViewerModel viewer = WaveViewerModel.GetInstance();
            AxisMode absoluteXAxis = viewer.GetAbsoluteX( this.waveNo );
            AxisRelativeMode relativeXAxis = viewer.GetRelativeX( this.waveNo );
            TimeRelativeZeroPos searchRelative = viewer.GetTimeRelativeZeroPos( this.waveNo );
            // No channel in this wave: the user is told and no search runs.
            if (this.cmbChannelDesignation.Items.Count == 0) {
                MsgBox.Info( MessageBoxButtons.OK, Resources.TS_MSG_INFO_SEARCH_CHANNEL_EMPTY );
                return;
            }

            string id = ( this.cmbChannelDesignation.Items[ this.cmbChannelDesignation.SelectedIndex ] as ComboBoxChannelItem ).Id;
            // The selected item's Id is matched to the repository channel, whose metadata does the
            // index search and the conversions.
            ChannelTimeSeriesExperiment channelTimeSeries = viewer.ChannelRepositorys.Channels.Find( x => x.Meta._Id == id );

            AnalysisConditionType mode = this.SearchMethod;

            // 検索範囲を求める（必要に応じ）
            long sIndex;
            long eIndex;
            // When the two vertical cursors fall on the same sample, the search stops without a
            // message.
            if (!this.SearchRange( absoluteXAxis, channelTimeSeries.Meta, out sIndex, out eIndex, searchRelative )) {
                return;
            }

            // The cursor-position buttons are enabled before the flag is placed, because these
            // modes always give a position.
            this.grpSearchPosition.Enabled = true;

            switch (mode) {
                case AnalysisConditionType.Time: {
                        if (absoluteXAxis == AxisMode.DateTime) {
                            DateTime selectedDateTime = this.dtpSearchTime.Value;
                            // On a date-time axis the flag position is sent as an OLE Automation
                            // date.
                            double value = selectedDateTime.ToOADate();
                            this.OnWaveListEvent( new WaveListEventArgs() {
                                Mode = WaveListEventArgs.PROCESS_MODE.EVENT_FLAG_SET,
                                Tag = value
                            } );
                        } else {
                            if (relativeXAxis == AxisRelativeMode.SamplingRelative) {
                                var intrval = channelTimeSeries.Meta._Time._Interval._Interval;
                                // Point numbers are truncated to int and turned back into seconds.
                                // For example, 500 × 0.001 = 0.5, the reverse of SelectCursorPos.
                                var value = (int)this.numSearchPoint.Value * intrval;
                                this.OnWaveListEvent(new WaveListEventArgs() {
                                    Mode = WaveListEventArgs.PROCESS_MODE.EVENT_FLAG_SET,
                                    Tag = value
                                });

                            } else {
                                // On a seconds axis the time box value is sent as it is.
                                var value = this.timeControl.Value;
                                this.OnWaveListEvent( new WaveListEventArgs() {
                                    Mode = WaveListEventArgs.PROCESS_MODE.EVENT_FLAG_SET,
                                    Tag = value
                                } );
                            }
                        }
                    } break;
                case AnalysisConditionType.Minimum: {
                        // The method value is passed through, so GetMinMaxPos decides between
                        // minimum and maximum over sIndex to eIndex.
                        resultPos = channelTimeSeries.Meta.GetMinMaxPos( mode, sIndex, eIndex );
                        // A negative index becomes NaN in Index2Potition, the same value
                        // BtnCursorErase_Click sends to clear the flag.
                        double pos = this.Index2Potition(absoluteXAxis, channelTimeSeries.Meta, resultPos, searchRelative);
                        this.OnWaveListEvent( new WaveListEventArgs() {
                            Mode = WaveListEventArgs.PROCESS_MODE.EVENT_FLAG_SET,
                            Tag = pos
                        } );
                    }
                    break;
                case AnalysisConditionType.Maximum: {
                        // Same path as Minimum, with Maximum passed through.
                        resultPos = channelTimeSeries.Meta.GetMinMaxPos( mode, sIndex, eIndex );
                        double pos = this.Index2Potition( absoluteXAxis, channelTimeSeries.Meta, resultPos, searchRelative );
                        this.OnWaveListEvent( new WaveListEventArgs() {
                            Mode = WaveListEventArgs.PROCESS_MODE.EVENT_FLAG_SET,
                            Tag = pos
                        } );
                    }
                    break;
            }
        }

        /// <summary>
        /// 検索領域を求める
        /// </summary>
        private bool SearchRange( AxisMode axisMode, ChannelMetaData channelMetaData, out long start, out long end, TimeRelativeZeroPos axisRelativeZeroPos )
        {
            // Defaults to every sample. For example, Count 1000 gives indices 0 to 999.
            start = 0;
            end = channelMetaData._Data._Count - 1;

            // 全体の場合
            if (this.cmbSearchRange.SelectedIndex <= 0) {
                return true;
            }

            WaveViewerModel viewer = WaveViewerModel.GetInstance();
            // The range is limited to the samples between vertical cursors A and B, read in the
            // current axis mode for this channel.
            double cursorA = viewer.GetCursorValue( this.waveNo, CursorMode.VerticalA, axisMode, channelMetaData._Id );
            double cursorB = viewer.GetCursorValue( this.waveNo, CursorMode.VerticalB, axisMode, channelMetaData._Id );

            if (axisMode == AxisMode.DateTime) {
                // On a date-time axis the cursor values are dates and are converted with
                // DateTime2Index.
                start = channelMetaData.DateTime2Index( cursorA );
                end = channelMetaData.DateTime2Index( cursorB );
            } else {
                bool isLeftZero = axisRelativeZeroPos == TimeRelativeZeroPos.LeftEdge;
                // On a seconds axis the conversion depends on whether zero is at the left edge or
                // at the trigger.
                start = channelMetaData.Time2Index( cursorA, isLeftZero );
                end = channelMetaData.Time2Index( cursorB, isLeftZero );
            }

            // 同一位置の場合
            if (start == end) {
                return false;
            }

            return true;
        }

        /// <summary>
        /// インデックスから位置への変換
        /// </summary>
        private double Index2Potition( AxisMode axisMode, ChannelMetaData channelMetaData, long index, TimeRelativeZeroPos axisRelativeZeroPos )
        {
            // A negative index means no hit and becomes NaN rather than a position.
            if (index < 0) {
                return double.NaN;
            }
            if (axisMode == AxisMode.DateTime) {
                // The result is in the same unit as the chart's X axis: an OA date or seconds from
                // the chosen zero.
                return channelMetaData.Index2DateTime( index );
            } else {
                bool isLeftZero = axisRelativeZeroPos == TimeRelativeZeroPos.LeftEdge;
                return channelMetaData.Index2Time( index, isLeftZero );
            }
        }
        private void BtnPrev_Click( object sender, EventArgs e )
        {
            // -1 searches backwards from the flag.
            this.SerachFunction( -1 );
        }

        private void BtnNext_Click( object sender, EventArgs e )
        {
            // +1 searches forwards from the flag.
            this.SerachFunction( 1 );
        }

        /// <summary>
        /// Finds the next hit in direction mode (+1 or -1), starting one sample past the flag
        /// cursor and staying inside the search range, then moves the flag there.
        /// </summary>
        private void SerachFunction( int mode )
        {
            long resultPos = 0;
            WaveViewerModel viewer = WaveViewerModel.GetInstance();
            AxisMode absoluteXAxis = viewer.GetAbsoluteX(this.waveNo);
            TimeRelativeZeroPos searchRelative = viewer.GetTimeRelativeZeroPos(this.waveNo);
            bool isLeftZero = viewer.GetTimeRelativeZeroPos(this.waveNo) == TimeRelativeZeroPos.LeftEdge;
            // No channel in this wave: the user is told and nothing is searched.
            if (this.cmbChannelDesignation.Items.Count == 0) {
                MsgBox.Info( MessageBoxButtons.OK, Resources.TS_MSG_INFO_SEARCH_CHANNEL_EMPTY );
                return;
            }

            string id = ( this.cmbChannelDesignation.Items[ this.cmbChannelDesignation.SelectedIndex ] as ComboBoxChannelItem ).Id;
            ChannelTimeSeriesExperiment channelTimeSeries = viewer.ChannelRepositorys.Channels.Find( x => x.Meta._Id == id );

            AnalysisConditionType searchId = this.SearchMethod;

            // 検索範囲を求める（必要に応じ）
            long sIndex;
            long eIndex;
            // When the vertical cursors sit on the same sample, the step search does not run.
            if (!this.SearchRange(absoluteXAxis, channelTimeSeries.Meta, out sIndex, out eIndex, searchRelative )) {
                return;
            }

            // The flag cursor is stored per axis mode, so the value for the current mode is
            // converted to a sample index.
            long currentPos = -1;
            if (absoluteXAxis == AxisMode.DateTime) {
                currentPos = channelTimeSeries.Meta.DateTime2Index( viewer.LayoutMeta.Wave[this.waveNo].CursorData.FlagCursor[(int)absoluteXAxis] );
            }
            else {
                currentPos = channelTimeSeries.Meta.Time2Index( viewer.LayoutMeta.Wave[this.waveNo].CursorData.FlagCursor[(int)absoluteXAxis], isLeftZero );
            }

            switch (searchId) {
                case AnalysisConditionType.MinInWidth:
                case AnalysisConditionType.MaxInWidth:
                    // The search starts at currentPos + mode, so the current hit is not found
                    // again. For example, a flag at 120 starts Next at 121 and Prev at 119.
                    resultPos = channelTimeSeries.Meta.GetVeryMinMaxPos( searchId, mode, currentPos + mode, sIndex, eIndex );
                    // -1 means no hit; no event is raised and the panel state stays as it was.
                    if (-1 != resultPos) {
                        double value = this.Index2Potition( absoluteXAxis, channelTimeSeries.Meta, resultPos, searchRelative );
                        this.OnWaveListEvent( new WaveListEventArgs() {
                            Mode = WaveListEventArgs.PROCESS_MODE.EVENT_FLAG_SET,
                            Tag = value
                        } );
                        // A hit enables the cursor-position buttons, which act on the new flag
                        // position.
                        this.grpSearchPosition.Enabled = true;
                        return;
                    }
                    break;
                case AnalysisConditionType.Level:
                    // The slope index is cast to SlopUpDown, and the level comes from the first
                    // value box.
                    resultPos = channelTimeSeries.Meta.GetLevelPos( (SlopUpDown)this.cmbSlope.SelectedIndex, mode, currentPos + mode, sIndex, eIndex, (double)this.numSearchValue1.Value );
                    if (-1 != resultPos) {
                        double value = this.Index2Potition( absoluteXAxis, channelTimeSeries.Meta, resultPos, searchRelative );
                        this.OnWaveListEvent( new WaveListEventArgs() {
                            Mode = WaveListEventArgs.PROCESS_MODE.EVENT_FLAG_SET,
                            Tag = value
                        } );
                        this.grpSearchPosition.Enabled = true;
                        return;
                    }
                    break;
                case AnalysisConditionType.Window:
                    // The IN/OUT choice and the upper and lower limits from the first two value
                    // boxes set the window.
                    resultPos = channelTimeSeries.Meta.GetWindowPos( (WindowInOut)this.cmbInOut.SelectedIndex, mode, currentPos + mode, sIndex, eIndex, (double)this.numSearchValue1.Value, (double)this.numSearchValue2.Value );
                    if (-1 != resultPos) {
                        double value = this.Index2Potition( absoluteXAxis, channelTimeSeries.Meta, resultPos, searchRelative );
                        this.OnWaveListEvent( new WaveListEventArgs() {
                            Mode = WaveListEventArgs.PROCESS_MODE.EVENT_FLAG_SET,
                            Tag = value
                        } );
                        this.grpSearchPosition.Enabled = true;
                        return;
                    }
                    break;
                case AnalysisConditionType.Variation:
                    // Only the change direction and the amount from the first box are passed; the
                    // interval box is not used here.
                    resultPos = channelTimeSeries.Meta.GetVariationPos((VariationUpDown)this.cmbChange.SelectedIndex, mode, currentPos + mode, sIndex, eIndex, (double)this.numSearchValue1.Value );
                    if (-1 != resultPos) {
                        double value = this.Index2Potition( absoluteXAxis, channelTimeSeries.Meta, resultPos, searchRelative );
                        this.OnWaveListEvent( new WaveListEventArgs() {
                            Mode = WaveListEventArgs.PROCESS_MODE.EVENT_FLAG_SET,
                            Tag = value
                        } );
                        this.grpSearchPosition.Enabled = true;
                        return;
                    }
                    break;
            }
        }

        /// <summary>
        /// Asks subscribers to move the cursor chosen in cmbCursor to the flag cursor's position.
        /// The dictionary holds the channel Id, that cursor and the flag's X value for the current
        /// axis mode.
        /// </summary>
        private void BtnMoveCursorThis_Click( object sender, EventArgs e )
        {

            WaveViewerModel viewer = WaveViewerModel.GetInstance();
            AxisMode chart_axis_mode = viewer.GetAbsoluteX( this.waveNo );

            Dictionary<string, object> par = new Dictionary<string, object>();
            // No channel in this wave: the user is told and nothing is sent.
            if (this.cmbChannelDesignation.Items.Count == 0) {
                MsgBox.Info( MessageBoxButtons.OK, Resources.TS_MSG_INFO_SEARCH_CHANNEL_EMPTY );
                return;
            }
            par[ "id" ] = ( this.cmbChannelDesignation.Items[ this.cmbChannelDesignation.SelectedIndex ] as ComboBoxChannelItem ).Id;
            // cmbCursor's index is cast to CursorMode, so the combo item order must follow that
            // enum from 0.
            par[ "cursor" ] = (CursorMode)this.cmbCursor.SelectedIndex;
            par[ "position" ] = viewer.LayoutMeta.Wave[ this.waveNo ].CursorData.FlagCursor[ (int)chart_axis_mode ];

            this.OnWaveListEvent( new WaveListEventArgs() {
                Mode = WaveListEventArgs.PROCESS_MODE.EVENT_MOVE_CURSOR_AB,
                Tag = par
            } );
        }

        private void BtnCursorErase_Click( object sender, EventArgs e )
        {
            // A NaN position asks subscribers to clear the flag.
            this.OnWaveListEvent( new WaveListEventArgs() {
                Mode = WaveListEventArgs.PROCESS_MODE.EVENT_FLAG_SET,
                Tag = double.NaN
            } );

            // With no flag left, the cursor-position buttons are disabled.
            this.SearchReset();

        }

        /// <summary>
        /// Adds an analysis event at the flag cursor's sample to this wave's plot model. The
        /// condition records the current method and its inputs.
        /// </summary>
        private void BtnMoveCursorEvent_Click( object sender, EventArgs e )
        {
            WaveViewerModel viewer = WaveViewerModel.GetInstance();
            AxisMode absoluteXAxis = viewer.GetAbsoluteX( this.waveNo );
            bool isLeftZero = viewer.GetTimeRelativeZeroPos( this.waveNo ) == TimeRelativeZeroPos.LeftEdge;
            if (this.cmbChannelDesignation.Items.Count == 0) {
                MsgBox.Info( MessageBoxButtons.OK, Resources.TS_MSG_INFO_SEARCH_CHANNEL_EMPTY );
                return;
            }
            string id = ( this.cmbChannelDesignation.Items[ this.cmbChannelDesignation.SelectedIndex ] as ComboBoxChannelItem ).Id;
            ChannelTimeSeriesExperiment info = viewer.ChannelRepositorys.Channels.Find( x => x.Meta._Id == id );

            // The unit comes from the wave layout and is stored with the condition.
            string unit = viewer.LayoutMeta.Wave[ this.waveNo ].ChannelData.ChannelDictionary[ id ].MetaInfo.Unit;

            AnalysisConditionType searchMethod = this.SearchMethod;

            long curentPosition = -1;
            // The flag cursor's value for the current axis mode becomes a sample index, as in
            // SerachFunction.
            if (absoluteXAxis == AxisMode.DateTime) {
                curentPosition = info.Meta.DateTime2Index( viewer.LayoutMeta.Wave[ this.waveNo ].CursorData.FlagCursor[(int)absoluteXAxis] );
            } else {
                curentPosition = info.Meta.Time2Index( viewer.LayoutMeta.Wave[ this.waveNo ].CursorData.FlagCursor[(int)absoluteXAxis], isLeftZero );
            }

            switch (searchMethod) {
                case AnalysisConditionType.Time:
                case AnalysisConditionType.Minimum:
                case AnalysisConditionType.Maximum:
                case AnalysisConditionType.MinInWidth:
                case AnalysisConditionType.MaxInWidth: {
                        // Methods without value inputs store an AnalysisConditionNone that holds
                        // only the method type.
                        AnalysisEvent tempInfo = new AnalysisEvent( string.Empty,
                                                                    id, curentPosition,
                                                                    new AnalysisConditionNone( searchMethod ),
                                                                    "" );
                        // データインデックス
                        tempInfo.DataIndex = curentPosition;
                        viewer.WaveViewerPlotModels[ this.waveNo ].AnalyzeEventAdd( tempInfo );
                    }
                    break;
                case AnalysisConditionType.Level: {
                        // Stores the level from the first box, the channel unit and the slope
                        // choice.
                        AnalysisConditionLevel x = new AnalysisConditionLevel(
                                                                  (double)this.numSearchValue1.Value,
                                                                  unit,
                                                                  (SlopUpDown)this.cmbSlope.SelectedIndex );
                        AnalysisEvent tempInfo = new AnalysisEvent( string.Empty,
                                                                    id, curentPosition,
                                                                    x,
                                                                    "" );
                        // データインデックス
                        tempInfo.DataIndex = curentPosition;
                        viewer.WaveViewerPlotModels[ this.waveNo ].AnalyzeEventAdd( tempInfo );
                    }
                    break;
                case AnalysisConditionType.Window: {
                        // Stores the upper and lower limits, the unit and the IN/OUT choice.
                        AnalysisConditionWindow x = new AnalysisConditionWindow(
                                                                   (double)this.numSearchValue1.Value,
                                                                   (double)this.numSearchValue2.Value,
                                                                   unit,
                                                                   (WindowInOut)this.cmbInOut.SelectedIndex );
                        AnalysisEvent tempInfo = new AnalysisEvent( string.Empty,
                                                                    id, curentPosition,
                                                                    x,
                                                                    "" );
                        // データインデックス
                        tempInfo.DataIndex = curentPosition;
                        viewer.WaveViewerPlotModels[ this.waveNo ].AnalyzeEventAdd( tempInfo );
                    }
                    break;
                case AnalysisConditionType.Variation: {
                        // Stores the change amount, the read-only sampling interval, the unit and
                        // the increase/decrease choice.
                        AnalysisConditionVariation x = new AnalysisConditionVariation(
                                                                   (double)this.numSearchValue1.Value,
                                                                   (double)this.numSearchValue2.Value,
                                                                   unit,
                                                                   (VariationUpDown)this.cmbChange.SelectedIndex );
                        AnalysisEvent tempInfo = new AnalysisEvent( string.Empty,
                                                                    id, curentPosition,
                                                                    x,
                                                                    "" );
                        // データインデックス
                        tempInfo.DataIndex = curentPosition;
                        viewer.WaveViewerPlotModels[ this.waveNo ].AnalyzeEventAdd( tempInfo );
                    }
                    break;

            }
        }
        #endregion カーソル操作
        #endregion pirvateメソッド
    }
}
