/*
 * Shows per-channel statistics for one wave in a grid, over either the whole record or the cursor
 * range. SetParameter must run first: it stores the wave, range, filter, thresholds, channel list
 * and selected statistic types, shows only the matching result columns, fills the instrument and
 * channel names and formats the range label. CalsStart then runs Worker_DoWork on a
 * BackgroundWorker, which computes the channels in parallel and, through Invoke, writes each row
 * and its value/unit pairs into listValues while advancing the progress bar. The clipboard and CSV
 * buttons are enabled only after a run that was not cancelled, because Dump builds its text from
 * listValues. Closing only hides the form, so the same instance can be filled and run again.
 */
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.Gui.Winforms;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Panels;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using Constant = BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;
using ChannelObject = BRILAVEL.GENNECT.One.TimeSeries.Model.LayoutMeta.WaveObject.ChannelDataObject.ChannelObject;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
  public class FormStatisticalAnalysisResults : Form {
    /// <summary>
    /// Scientific format with four decimals and a signed two-digit exponent, e.g. 0.00012345
    /// becomes "1.2345E-04"; only the standard deviation uses it.
    /// </summary>
    private const string DOUBLE_FORMAT = "0.0000E+00";
    /// <summary>
    /// Written on the UI thread by CalcStop and BtnClose_Click and read by the parallel worker
    /// threads, so it is volatile to keep those reads current; it is cleared at the start of
    /// CalsStart and at the end of Worker_DoWork.
    /// </summary>
    private volatile bool abort;
    private BackgroundWorker worker;
    private int waveNo;
    /// <summary>
    /// Zero means the whole record, samples 0 to count-1; any other value means the range is taken
    /// from cursorArea.
    /// </summary>
    private int selectArea;
    private bool noizeFilter;
    /// <summary>
    /// Two values, start and end: OLE Automation dates when the wave's x axis is absolute,
    /// otherwise relative seconds, which are turned into ticks at 10,000,000 per second.
    /// </summary>
    private double[] cursorArea;
    /// <summary>
    /// Keyed by channel id; the worker looks up every id in channelIDs, so each one needs an entry.
    /// </summary>
    private Dictionary<string, double> thresholdValues;
    private System.Collections.Generic.List<string> channelIDs;
    /// <summary>
    /// Only the keys are used in this class: they decide the visible columns, the grid cells
    /// written after a run and the columns written to the CSV.
    /// </summary>
    private Dictionary<StatisticalAnalysisType, string> statisticalAnalysisType;
    private System.ComponentModel.IContainer components;
    private System.Windows.Forms.Label label1;
    private System.Windows.Forms.Label lblArea;
    private ExtensionGridView dgvList;
    private System.Windows.Forms.DataGridViewTextBoxColumn colModel;
    private System.Windows.Forms.DataGridViewTextBoxColumn colChannel;
    private System.Windows.Forms.DataGridViewTextBoxColumn colItem1;
    private System.Windows.Forms.DataGridViewTextBoxColumn colItem2;
    private System.Windows.Forms.DataGridViewTextBoxColumn colItem3;
    private System.Windows.Forms.DataGridViewTextBoxColumn colItem4;
    private System.Windows.Forms.DataGridViewTextBoxColumn colItem5;
    private System.Windows.Forms.DataGridViewTextBoxColumn colItem6;
    private System.Windows.Forms.DataGridViewTextBoxColumn colItem7;
    private System.Windows.Forms.DataGridViewTextBoxColumn colItem8;
    private System.Windows.Forms.DataGridViewTextBoxColumn colItem9;
    private System.Windows.Forms.DataGridViewTextBoxColumn colItem10;
    private System.Windows.Forms.DataGridViewTextBoxColumn colItem11;
    private System.Windows.Forms.DataGridViewTextBoxColumn colItem12;
    private System.Windows.Forms.DataGridViewTextBoxColumn colItem13;
    private System.Windows.Forms.DataGridViewTextBoxColumn colItem14;
    private System.Windows.Forms.Button btnClipboard;
    private System.Windows.Forms.Button btnCSVOutput;
    private System.Windows.Forms.Button btnClose;
    private System.Windows.Forms.ProgressBar prgBar;
    /// <summary>
    /// English CSV header names; Dump looks them up by casting 0 to 13 to the enum, so each cast
    /// value that is selected needs an entry here.
    /// </summary>
    private Dictionary<StatisticalAnalysisType, string> engType = new Dictionary<StatisticalAnalysisType, string>() {
      { StatisticalAnalysisType.AverageValue, "Average" },
      { StatisticalAnalysisType.PeakPeakValue, "P-P" },
      { StatisticalAnalysisType.MaxValue, "Maximum" },
      { StatisticalAnalysisType.MaxTimeValue, "TimeToMaximum" },
      { StatisticalAnalysisType.MinValue, "Minimum" },
      { StatisticalAnalysisType.MinTimeValue, "TimeToMinimum" },
      { StatisticalAnalysisType.OnTime, "OnTime" },
      { StatisticalAnalysisType.OffTime, "OffTime" },
      { StatisticalAnalysisType.OnCount, "OnCount" },
      { StatisticalAnalysisType.OffCount, "OffCount" },
      { StatisticalAnalysisType.StandardDeviation, "StdDeviation" },
      { StatisticalAnalysisType.Sum, "Sum" },
      { StatisticalAnalysisType.AreaValue, "AreaValue" },
      { StatisticalAnalysisType.Integral, "Integral" }
    };
    /// <summary>
    /// Per channel id, 14 pairs of [value text, unit text], filled by the worker and read by Dump;
    /// slot j stands for the type whose integer value is j, matching how the grid and Dump index
    /// them.
    /// </summary>
    private Dictionary<string, string[][]> listValues = new Dictionary<string, string[][]>();

    /// <summary>
    /// Builds the designer controls first, because InitializeControl then changes the grid's font.
    /// </summary>
    public FormStatisticalAnalysisResults() {
      this.InitializeComponent();
      this.InitializeControl();
    }

    /// <summary>
    /// Resets the grid for a new run and stores every input the worker reads, so it has to be
    /// called before CalsStart.
    /// </summary>
    public void SetParameter(int waveNo, int selectArea, bool noiseFilter, double[] cursorArea, Dictionary<string, double> thresholdValues, List<string> channels, Dictionary<StatisticalAnalysisType, string> keyValuePairs) {
      WaveViewerModel _Viewer_Model = WaveViewerModel.GetInstance();
      this.waveNo = waveNo;
      this.selectArea = selectArea;
      this.noizeFilter = noiseFilter;
      this.cursorArea = cursorArea;
      this.thresholdValues = thresholdValues;
      dgvList.Rows.Clear();
      this.channelIDs = channels;
      this.statisticalAnalysisType = keyValuePairs;
      // 統計分析の初期化
      for (int col = 0; col < dgvList.Columns.Count; col++) {
        if (dgvList.Columns[col].Name.IndexOf("colItem") >= 0) {
          dgvList.Columns[col].Visible = false;
        }
      }
      // 統計分析結果を表示するカラムを表示する。
      foreach (var item in keyValuePairs) {
        // The column follows the enum value, e.g. value 0 shows "colItem1" and value 13 shows
        // "colItem14".
        var colName = string.Format("colItem{0}", ((int)item.Key) + 1);
        dgvList.Columns[colName].Visible = true;
      }
      // 行の初期化
      dgvList.Rows.Add(channels.Count);
      for (int i = 0; i < channelIDs.Count; i++) {
        var cm = _Viewer_Model.LayoutMeta.Wave[waveNo].ChannelData.ChannelDictionary[channelIDs[i]].MetaInfo;
        dgvList[0, i].Value = cm.ModelName;
        dgvList[1, i].Value = cm.ChannelName;
      }

      // Absolute axis: both cursor values are OLE Automation dates and are shown to the
      // millisecond.
      if (_Viewer_Model.GetAbsoluteX(this.waveNo) == Constant.AxisMode.Absolute) {
        var dt1 = DateTime.FromOADate(this.cursorArea[0]);
        var dt2 = DateTime.FromOADate(this.cursorArea[1]);
        lblArea.Text = dt1.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture) + " ～ " + dt2.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture);
      }
      else { // 相対
        // Relative seconds become ticks, e.g. 1.5 s gives 15,000,000 ticks.
        var start = (long)(this.cursorArea[0] * 10000000);
        var end = (long)(this.cursorArea[1] * 10000000);
        var ts1 = new System.TimeSpan(start);
        var ts2 = new System.TimeSpan(end);

        // タイムスパンの文字列化の書式設定用
        string[] format = new string[2];
        // The format is chosen from the range end, so both ends use the same units; e.g. an end of
        // 90 s gives "m\\ms\\.fff" with unit "s", which prints as "1m30.000s".
        format[0] = GetTimeIncFormat(ts2, out format[1]);

        if (_Viewer_Model.GetRelativeX(this.waveNo) == Constant.AxisRelativeMode.TimeRelative) {
          string ts1s = string.Empty;
          string ts2s = string.Empty;
          // When the smallest sample interval is under one millisecond, the model's own formatter
          // is used for finer time steps; otherwise TimeSpan formatting is used.
          if (WaveViewerModel.GetInstance().MinInterval < 0.001) {
            ts1s = WaveViewerModel.GetInstance().GetTimeValue_Relative_Auto_100ps_999999900ps(this.cursorArea[0], false);
            ts2s = WaveViewerModel.GetInstance().GetTimeValue_Relative_Auto_100ps_999999900ps(this.cursorArea[1], false);
          } else {
            // TimeSpan custom formats leave out the minus sign, so it is added here by hand.
            ts1s = (ts1 < TimeSpan.Zero ? "-" : string.Empty) + ts1.ToString(format[0], CultureInfo.InvariantCulture) + format[1];
            ts2s = (ts2 < TimeSpan.Zero ? "-" : string.Empty) + ts2.ToString(format[0], CultureInfo.InvariantCulture) + format[1];
          }
          lblArea.Text = ts1s + " ～ " + ts2s;
        } else if (_Viewer_Model.GetRelativeX(this.waveNo) == Constant.AxisRelativeMode.Index) {
          var interval = _Viewer_Model.MinInterval;

          // Index mode shows sample positions: time divided by the smallest interval, cut toward
          // zero by the cast, e.g. 0.75 / 0.25 gives "3".
          var pos1 = this.cursorArea[0] / interval;
          var pos2 = this.cursorArea[1] / interval;
          string s1 = string.Format("{0}", (long)pos1);
          string s2 = string.Format("{0}", (long)pos2);

          lblArea.Text = s1 + " ～ " + s2;
        }
        else {  // SecondRelative
          string ts1s = string.Empty;
          string ts2s = string.Empty;
          if (WaveViewerModel.GetInstance().MinInterval < 0.001) {
            ts1s = WaveViewerModel.GetInstance().GetTimeValue_Relative_Sec_100ps_999999900ps(this.cursorArea[0], false);
            ts2s = WaveViewerModel.GetInstance().GetTimeValue_Relative_Sec_100ps_999999900ps(this.cursorArea[1], false);
          } else {
            // Ticks go back to seconds with three decimals, e.g. 1.23456 s gives 12,345,600 ticks
            // and then "1.235".
            double s1 = start / 10000000.0; // sec, fff
            ts1s = s1.ToString("F3", CultureInfo.InvariantCulture);  // 3 指定桁数の小数部を含む数値
            ts2s = (end / 10000000.0).ToString("F3", CultureInfo.InvariantCulture);
          }

          lblArea.Text = ts1s + "s ～ " + ts2s + "s";
        }
      }
    }

    /// <summary>
    /// Picks a TimeSpan custom format from the largest whole unit the span reaches, and returns
    /// through unit the suffix the caller appends.
    /// </summary>
    private string GetTimeIncFormat(TimeSpan timeSpan, out string unit) {
      unit = "s";
      if (timeSpan.TotalDays >= 1) {
        // dd/hh/mm/ss.fff
        return "d\\dh\\hm\\ms\\.fff";
      }
      else if (timeSpan.TotalHours >= 1) {
        // hh/mm/ss.fff
        return "h\\hm\\ms\\.fff";
      }
      else if (timeSpan.TotalMinutes >= 1) {
        // mm/ss.fff
        return "m\\ms\\.fff";
      }
      else if (timeSpan.TotalSeconds >= 1) {
        // ss.fff
        return "s\\.fff";
      }
      else {
        // Below one second only the fraction digits are formatted, e.g. 0.25 s gives "250" with
        // unit "ms".
        if (timeSpan.TotalMilliseconds >= 1) {
          unit = "ms";
          return "fff";
        }
        else {
          unit = "us";
          return "fff";
        }
      }
    }

    /// <summary>
    /// Sets abort, then keeps pumping messages until the worker ends. Pumping is needed because the
    /// worker's Invoke calls and RunWorkerCompleted both run on this UI thread, and a plain wait
    /// would block them.
    /// </summary>
    public void CalcStop() {
      if (this.worker != null) {
        this.abort = true;
        while (this.worker != null && this.worker.IsBusy) {
          Application.DoEvents();
        }
        this.worker = null;
      }
    }

    /// <summary>
    /// Relies on the fields SetParameter set. It disables the export buttons until a run completes
    /// and sets the progress bar to one step per channel.
    /// </summary>
    public void CalsStart() {

      this.abort = false;
      this.btnClipboard.Enabled = false;
      this.btnCSVOutput.Enabled = false;

      this.prgBar.Minimum = 0;
      this.prgBar.Maximum = this.channelIDs.Count;
      this.prgBar.Value = 0;
      this.worker = new BackgroundWorker();
      this.worker.DoWork += new DoWorkEventHandler(this.Worker_DoWork);
      this.worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(this.Worker_RunWorkerCompleted);
      this.worker.RunWorkerAsync();
    }

    /// <summary>
    /// Skipped in the designer, where the GUI font change would act on the design surface.
    /// </summary>
    private void InitializeControl() {
      if (!this.DesignMode) {
        GuiUtility.UpdateGuiUnitFont(this.dgvList);
      }
    }

    /// <summary>
    /// The export buttons stay disabled until a run has finished, because Dump needs listValues
    /// from that run.
    /// </summary>
    private void FormStatisticalAnalysisResults_Load(object sender, EventArgs e) {
      this.btnClipboard.Enabled = false;
      this.btnCSVOutput.Enabled = false;
    }

    #region 計算の中断

    /// <summary>
    /// Runs on the BackgroundWorker thread. It first reduces the selected types to the calculations
    /// needed, then computes each channel in parallel and hands its results to the UI thread.
    /// </summary>
    private void Worker_DoWork(object sender, DoWorkEventArgs e) {
      var cts = new CancellationTokenSource();
      var opts = new ParallelOptions {
        CancellationToken = cts.Token
      };
      // Leaves one core free, e.g. 8 processors allow at most 7 iterations at once.
      if (Environment.ProcessorCount > 1) {
        opts.MaxDegreeOfParallelism = Environment.ProcessorCount - 1;
      }
      var model = WaveViewerModel.GetInstance();
      var xAbs = model.GetAbsoluteX(this.waveNo);
      // Cleared so that Dump never mixes results from an earlier run.
      this.listValues.Clear();
      var analysisTypes = new List<StatisticalAnalysisType>();
      // Max, MaxTime, Min and MinTime all come from one GetCalcMinMax call, so they collapse into
      // MaxValue; on/off times collapse into OnTime and on/off counts into OnCount. E.g. choosing
      // MinValue and MaxTimeValue leaves one MaxValue entry, which fills slots 2 to 5.
      foreach (var item in this.statisticalAnalysisType) {
        if (analysisTypes.Contains(item.Key)) {
          continue;
        }
        switch (item.Key) {
          case StatisticalAnalysisType.MaxValue:
          case StatisticalAnalysisType.MaxTimeValue:
          case StatisticalAnalysisType.MinValue:
          case StatisticalAnalysisType.MinTimeValue:
            if (analysisTypes.Contains(StatisticalAnalysisType.MaxValue)) {
              continue;
            }
            analysisTypes.Add(StatisticalAnalysisType.MaxValue);
            break;
          case StatisticalAnalysisType.OnTime:
          case StatisticalAnalysisType.OffTime:
            if (analysisTypes.Contains(StatisticalAnalysisType.OnTime)) {
              continue;
            }
            analysisTypes.Add(StatisticalAnalysisType.OnTime);
            break;
          case StatisticalAnalysisType.OnCount:
          case StatisticalAnalysisType.OffCount:
            if (analysisTypes.Contains(StatisticalAnalysisType.OnCount)) {
              continue;
            }
            analysisTypes.Add(StatisticalAnalysisType.OnCount);
            break;
          default:
            analysisTypes.Add(item.Key);
            break;
        }
      }

      try {
        int prg_cnt = 0;
        // Each iteration uses its own calculator and arrays; shared form state is touched only
        // inside the Invoke call.
        Parallel.For(0, this.channelIDs.Count, opts, (i, loopState) => {
          string id = this.channelIDs[i];
          double thv = this.thresholdValues[id];
          long start, end;
          // Sample data and index/time conversion come from the model's channel metadata found by
          // id, while the layout channel object below supplies the unit and display settings.
          var cm = model.ChannelStructure.ChannelMetaData.Find((x) => { return x._Id == id; });

          var cd = model.LayoutMeta.Wave[this.waveNo].ChannelData.ChannelDictionary[id];

          // Whole record: every sample from 0 to count-1; otherwise each cursor value is turned
          // into a sample index with the conversion that fits the axis mode.
          if (this.selectArea == 0) {
            start = 0;
            end = cm._Data._Count - 1;
          }
          else {
            if (xAbs == Constant.AxisMode.Absolute) {
              start = cm.DateTime2Index(this.cursorArea[0]);
              end = cm.DateTime2Index(this.cursorArea[1]);
            }
            else {
              var rp = model.GetTimeRelativeZeroPos(this.waveNo) == Constant.TimeRelativeZeroPos.Zero;
              start = cm.Time2Index(this.cursorArea[0], rp);
              end = cm.Time2Index(this.cursorArea[1], rp);
            }
          }

          // Each array holds [value, sample index]; the index in slot 1 later gives the time of
          // the extreme.
          double[] min = new double[2], max = new double[2];
          // values holds grid text with units, and this local listValues, which hides the field,
          // holds the [value, unit] pairs for the CSV.
          var values = new string[14];
          var listValues = new string[14][];
          for (int j = 0; j < 14; j++) {
            listValues[j] = new string[2];
          }

          ChannelMetaDataTotalling stat = new ChannelMetaDataTotalling();

          // The calculator is set up in this order: initialise with the threshold and filter, let
          // SetStartEnd adjust the range through ref, and calculate once before any Get call.
          stat.CalcInit(cm, thv, this.noizeFilter);
          stat.SetStartEnd(ref start, ref end);

          stat.Calculation(start, end, analysisTypes);

          foreach (var item in analysisTypes) {
            // An abort leaves this channel before its row is written and marks the run as
            // cancelled, so the export buttons stay disabled.
            if (abort == true) {
              e.Cancel = true;
              return;
            }
            // 強制的に計算不能なら「9.9996E+99」にしているので
            // 計算不能の場合は「NONE」を表示する
            // 計算不能は initializationで「9.9996E+99」を設定している部分を参照
            var testValue = Double.Parse("9.9996E+99", System.Globalization.NumberStyles.Float, CultureInfo.InvariantCulture);
            double val;
            long valL1, valL2;
            switch (item) {
              case StatisticalAnalysisType.AverageValue:
                val = stat.GetCalcAverage();
                values[0] = UnitValue(cd, val, listValues[0]);
                break;
              case StatisticalAnalysisType.PeakPeakValue:
                val = stat.GetCalcPeakPeak();
                values[1] = UnitValue(cd, val, listValues[1]);
                break;
              case StatisticalAnalysisType.MaxValue:
                // One call fills max and min; slots 2 and 4 get the values, and slots 3 and 5 get
                // the times of those samples.
                stat.GetCalcMinMax(ref min, ref max);
                values[2] = UnitValue(cd, max[0], listValues[2]);
                values[4] = UnitValue(cd, min[0], listValues[4]);
                // If either extreme could not be computed, there is no sample index to turn into a
                // time, so both time columns show NONE.
                if (max[0] == testValue || min[0] == testValue) {
                  values[3] = listValues[3][0] = "NONE";
                  values[5] = listValues[5][0] = "NONE";
                }
                else {
                  double dtMax;
                  double dtMin;
                  if (xAbs == Constant.AxisMode.Absolute) {
                    // The sample index stored in slot 1 is turned into an x position: an OLE date
                    // when absolute, otherwise relative seconds using the wave's zero-position
                    // setting.
                    dtMax = cm.Index2DateTime((long)max[1]);
                    dtMin = cm.Index2DateTime((long)min[1]);
                  }
                  else { // 相対
                    var rp = model.GetTimeRelativeZeroPos(this.waveNo) == Constant.TimeRelativeZeroPos.Zero;
                    dtMax = cm.Index2Time((long)max[1], rp);
                    dtMin = cm.Index2Time((long)min[1], rp);
                  }
                  var interval = cm.Interval();
                  // The model formats the time for this wave's axis mode using the channel's
                  // sample interval.
                  values[3] = listValues[3][0] = model.GetTimeValue(this.waveNo, dtMax, interval, false);
                  values[5] = listValues[5][0] = model.GetTimeValue(this.waveNo, dtMin, interval, false);
                }
                break;
              case StatisticalAnalysisType.OnTime:
                // The min and max arrays are reused here: slot 0 of min gets the on time and slot
                // 0 of max gets the off time, shown in slots 6 and 7.
                stat.GetCalcOnOffTime(out min[0], out max[0]);
                if (max[0] == testValue || min[0] == testValue) {
                  values[6] = listValues[6][0] = "NONE";
                  values[7] = listValues[7][0] = "NONE";
                }
                else {
                  // Three displays follow: seconds in second-relative mode, sample counts in index
                  // mode, and time text otherwise.
                  if (xAbs == Constant.AxisMode.Relative && model.GetRelativeX(this.waveNo) == Constant.AxisRelativeMode.SecondRelative) {
                    string min1 = string.Empty;
                    string max1 = string.Empty;
                    if (WaveViewerModel.GetInstance().MinInterval < 0.001) {
                      min1 = WaveViewerModel.GetInstance().GetTimeValue_Relative_Sec_100ps_999999900ps(min[0], true);
                      max1 = WaveViewerModel.GetInstance().GetTimeValue_Relative_Sec_100ps_999999900ps(max[0], true);
                      values[6] = min1;
                      listValues[6][0] = min1;
                      values[7] = max1;
                      listValues[7][0] = max1;
                    } else {
                      min1 = min[0].ToString("F3", CultureInfo.InvariantCulture) + "s";
                      values[6] = min1;
                      listValues[6][0] = min1;
                      max1 = max[0].ToString("F3", CultureInfo.InvariantCulture) + "s";
                      values[7] = max1;
                      listValues[7][0] = max1;
                    }
                  }
                  else {
                    if (xAbs == Constant.AxisMode.Relative && model.GetRelativeX(this.waveNo) == Constant.AxisRelativeMode.Index) {
                      var interval = cm.Interval();
                      // Durations become sample counts at this channel's interval, e.g. 0.75 s at
                      // 0.25 s per sample gives "3".
                      var pos1 = min[0] / interval;
                      var pos2 = max[0] / interval;

                      string s1 = string.Format("{0}", (long)pos1);
                      string s2 = string.Format("{0}", (long)pos2);
                      values[6] = s1;
                      listValues[6][0] = s1;
                      values[7] = s2;
                      listValues[7][0] = s2;
                    }
                    else {
                      // time
                      if (WaveViewerModel.GetInstance().MinInterval < 0.001) {
                        var one = WaveViewerModel.GetInstance().GetTimeValue_Relative_Auto_100ps_999999900ps(min[0], false);
                        var two = WaveViewerModel.GetInstance().GetTimeValue_Relative_Auto_100ps_999999900ps(max[0], false);
                        values[6] = one;
                        listValues[6][0] = one;
                        values[7] = two;
                        listValues[7][0] = two;
                      } else {
                        // Seconds become ticks, are formatted with the model's single-line display
                        // format, and the sign is added by hand because TimeSpan formats leave it
                        // out.
                        System.TimeSpan ts = new System.TimeSpan((long)(min[0] * 10000000));
                        var sign = (ts < TimeSpan.Zero ? "-" : string.Empty);
                        values[6] = sign + ts.ToString(model.TimeIncFormatSingleLineForDisplay, CultureInfo.InvariantCulture);
                        listValues[6][0] = sign + ts.ToString(model.TimeIncFormatSingleLineForDisplay, CultureInfo.InvariantCulture);
                        ts = new System.TimeSpan((long)(max[0] * 10000000));
                        sign = (ts < TimeSpan.Zero ? "-" : string.Empty);
                        values[7] = sign + ts.ToString(model.TimeIncFormatSingleLineForDisplay, CultureInfo.InvariantCulture);
                        listValues[7][0] = sign + ts.ToString(model.TimeIncFormatSingleLineForDisplay, CultureInfo.InvariantCulture);
                      }
                    } // time/index
                  } // second/other
                }
                break;
              case StatisticalAnalysisType.OnCount:
                stat.GetCalcOnOffCount(out valL1, out valL2);
                // A count of -1 marks a result that could not be computed.
                if (valL1 == -1 || valL2 == -1) {
                  values[8] = listValues[8][0] = "NONE";
                  values[9] = listValues[9][0] = "NONE";
                }
                else {
                  values[8] = valL1.ToString(CultureInfo.InvariantCulture);
                  listValues[8][0] = valL1.ToString(CultureInfo.InvariantCulture);
                  values[9] = valL2.ToString(CultureInfo.InvariantCulture);
                  listValues[9][0] = valL2.ToString(CultureInfo.InvariantCulture);
                }
                break;
              case StatisticalAnalysisType.StandardDeviation:
                val = stat.GetCalcStandardDeviation();
                // The standard deviation is shown in plain scientific form without a unit, so its
                // unit slot stays unset and its CSV unit cell comes out empty.
                if (val == testValue) {
                  values[10] = listValues[10][0] = "NONE";
                }
                else {
                  values[10] = val.ToString(DOUBLE_FORMAT, CultureInfo.InvariantCulture);
                  listValues[10][0] = val.ToString(DOUBLE_FORMAT, CultureInfo.InvariantCulture);
                }
                break;
              case StatisticalAnalysisType.Sum:
                val = stat.GetCalcSum();
                values[11] = UnitValue(cd, val, listValues[11]);
                break;
              case StatisticalAnalysisType.AreaValue:
                val = stat.GetCalcArea();
                values[12] = UnitValue(cd, val, listValues[12]);
                break;
              case StatisticalAnalysisType.Integral:
                val = stat.GetCalcIntegral();
                values[13] = UnitValue(cd, val, listValues[13]);
                break;
            }
          }

          // Invokeを使って、UIスレッドのコードを呼び出す。
          this.Invoke((MethodInvoker)(() => {

            foreach (var item in this.statisticalAnalysisType) {
              var colName = string.Format("colItem{0}", ((int)item.Key) + 1);
              // Only the selected types are written, so sibling values computed as a side effect,
              // e.g. Minimum when only Maximum was chosen, stay hidden.
              dgvList[colName, i].Value = values[(int)item.Key];
            }

            this.listValues[id] = listValues;
            // 現在のProgressBarの値を表示する
            this.prgBar.Value = ++prg_cnt;
          }));
        });


      }
      catch (OperationCanceledException) {
        // A cancelled parallel loop is reported as a cancelled run, which keeps the export buttons
        // disabled.
        e.Cancel = true;
      }
      finally {
        cts.Dispose();
      }
      // Cleared so that a later CalsStart begins without an abort pending.
      this.abort = false;
    }

    #region バス単位変換表示

    /// <summary>
    /// Formats a value through TimeSeriesFormatter with a format string built from the channel
    /// settings, e.g. Resolution 4 and AuxUnit "m" give "{0:G4m}". It returns the text followed by
    /// the unit, and fills lbuf with [value text, unit text] for the CSV.
    /// </summary>
    private string UnitValue(ChannelObject channelObject, double value, string[] lbuf) {

      string displayStr;
      bool exceptionalLargeValue = false;
      var v = Math.Abs(value);
      // With no auxiliary unit, very large magnitudes are forced into exponent form, e.g. -3e12
      // gives an absolute value of at least 1e10.
      if (channelObject.MetaInfo.AuxUnit == string.Empty && v >= 1e10) {
        exceptionalLargeValue = true;
      }

      // 数値と補助単位の表示書式を変更
      if ((Constant.FigureDisplayStyle)channelObject.MetaInfo.DisplayType == Constant.FigureDisplayStyle.AutoType && !exceptionalLargeValue)  // 通常表示(e.g. 1.23μA, 500kA, 3.45K, 1200)
      {
        var format = "{0:" + string.Format("{0}{1}{2}", "G", channelObject.MetaInfo.Resolution, channelObject.MetaInfo.AuxUnit) + "}";  // 補助単位付き
        displayStr = string.Format(TimeSeriesFormatter.Default, format, value);
      }
      else // 指数表示(e.g. 1.2345E-6V)
      {
        var format = "{0:" + string.Format("{0}{1}{2}", "E", channelObject.MetaInfo.DecimalPlaceNumber, channelObject.MetaInfo.AuxUnit) + "}";  // 補助単位付き
        displayStr = string.Format(TimeSeriesFormatter.Default, format, value);
      }

      double testValue;
      testValue = Double.Parse("9.9996E+99", System.Globalization.NumberStyles.Float, CultureInfo.InvariantCulture); // 本当は[Double.MaxValue]を入れたい。けど、分析結果が入っていても、統計処理を行うと[Double.MaxValue]になっていないものもある。理由は不明・・・
      // The value was formatted before this check, but that text is replaced when the value is the
      // not-computable marker; the unit slot is left empty.
      if (value == testValue)  // 計算不能の場合
      {
        displayStr = "NONE";
        lbuf[0] = "NONE";
        lbuf[1] = string.Empty;
        return displayStr + " ";
      }
      else  // 計算可能の場合
      {
        lbuf[0] = displayStr;
        lbuf[1] = channelObject.MetaInfo.AuxUnit + channelObject.MetaInfo.Unit;
      }

      return displayStr + " " + channelObject.MetaInfo.AuxUnit + channelObject.MetaInfo.Unit;
    }

    #endregion バス単位変換表示

    /// <summary>
    /// Builds CSV text in code page 932: metadata header lines, then one row per channel. Each
    /// selected type takes two cells, value and unit, so each header name is followed by an empty
    /// cell to keep the columns lined up. Any exception while writing is caught and the stream is
    /// returned anyway.
    /// </summary>
    private MemoryStream Dump() {
      var mm = new MemoryStream();
      var sw = new StreamWriter(mm, Encoding.GetEncoding(932));
      var _Viewer_Model = WaveViewerModel.GetInstance();
      var _Wave = _Viewer_Model.LayoutMeta.Wave[this.waveNo];
      var xAbs = _Viewer_Model.GetAbsoluteX(this.waveNo);
      try {
        sw.WriteLine("#Type,=,\"events\"");
        sw.WriteLine("#Creation DateTime,=,\"{0}\"", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture));
        sw.WriteLine("#Title,=,\"{0}\"", _Wave.DisplaySet.General.Title.Title);
        sw.WriteLine("#Range,=,\"{0}\"", this.lblArea.Text);
        sw.WriteLine("#Filter,=,\"{0}\"", this.noizeFilter ? "ON" : "OFF");
        sw.WriteLine("");
        sw.WriteLine("#Statistics");
        sw.WriteLine("");
        sw.Write("Instrument,Channel");
        for (int col = 0; col < 14; col++) {
          if (this.statisticalAnalysisType.ContainsKey((StatisticalAnalysisType)col)) {
            sw.Write(",{0},", this.engType[(StatisticalAnalysisType)col]);
          }
        }
        sw.Write(CommonUtility.CrLfStr);

        for (int i = 0; i < this.channelIDs.Count; i++) {
          var id = this.channelIDs[i];
          var cm = _Viewer_Model.LayoutMeta.Wave[this.waveNo].ChannelData.ChannelDictionary[id].MetaInfo;
          sw.Write("{0},{1}", cm.ModelName, cm.ChannelName);

          // Needs an entry from a finished run for every channel, which is why the export buttons
          // are enabled only after one.
          var lbufs = this.listValues[id];
          for (int col = 0; col < 14; col++) {
            if (this.statisticalAnalysisType.ContainsKey((StatisticalAnalysisType)col)) {
              sw.Write(",{0},{1}", lbufs[col][0], lbufs[col][1]);
            }
          }
          sw.Write(CommonUtility.CrLfStr);
        }
        sw.Flush();
      }
      catch {
      }
      return mm;
    }
    #endregion 計算の中断

    /// <summary>
    /// Exports are enabled only for a run that was not cancelled; clearing the worker also ends
    /// CalcStop's wait loop.
    /// </summary>
    private void Worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e) {
      if (e.Cancelled) {
        this.btnClipboard.Enabled = false;
        this.btnCSVOutput.Enabled = false;
      }
      else {
        this.btnClipboard.Enabled = true;
        this.btnCSVOutput.Enabled = true;
      }
      this.worker = null;
    }

    /// <summary>
    /// Signals the worker to stop and hides the form; the worker notices the flag at its next
    /// check.
    /// </summary>
    private void BtnClose_Click(object sender, EventArgs e) {
      this.abort = true;
      this.Hide();
    }

    /// <summary>
    /// Dump's bytes are decoded with the same code page they were written in, which gives the
    /// clipboard text.
    /// </summary>
    private void BtnClipboard_Click(object sender, EventArgs e) {
      MemoryStream mm = Dump();
      Clipboard.SetText(Encoding.GetEncoding(932).GetString(mm.ToArray()));
    }

    /// <summary>
    /// Dump's bytes are decoded and written again in code page 932, replacing any existing file
    /// after the overwrite prompt.
    /// </summary>
    private void BtnCSVOutput_Click(object sender, EventArgs e) {
      using (var sfd = new SaveFileDialog()) {
        sfd.FileName = string.Empty;
        sfd.InitialDirectory = string.Empty;
        sfd.Filter = "CSV File(*.csv)|*.csv";
        sfd.FilterIndex = 0;
        sfd.Title = "CSV Output";
        sfd.RestoreDirectory = true;
        sfd.OverwritePrompt = true;
        sfd.CheckPathExists = true;
        if (sfd.ShowDialog() == DialogResult.OK) {
          MemoryStream mm = Dump();
          using (var sw = new StreamWriter(sfd.FileName, false, Encoding.GetEncoding(932))) {
            sw.Write(Encoding.GetEncoding(932).GetString(mm.ToArray()));
            sw.Close();
          }
        }
      }
    }

    /// <summary>
    /// Closing is cancelled and the form is only hidden, so its grid and results are kept for the
    /// next run.
    /// </summary>
    private void FormStatisticalAnalysisResults_FormClosing(object sender, FormClosingEventArgs e) {
      e.Cancel = true;
      this.Hide();
    }

    /// <summary>
    /// Disposes the designer's component container, which holds the grid created with it.
    /// </summary>
    protected override void Dispose(bool disposing) {
      if (disposing && (this.components != null)) {
        this.components.Dispose();
      }
      base.Dispose(disposing);
    }

    /// <summary>
    /// Designer layout. The grid columns are added in the order model, channel, colItem1 to
    /// colItem14, so SetParameter can write the names to columns 0 and 1 and find result columns by
    /// name.
    /// </summary>
    private void InitializeComponent() {
      this.components = new System.ComponentModel.Container();
      System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormStatisticalAnalysisResults));
      System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
      this.label1 = new System.Windows.Forms.Label();
      this.lblArea = new System.Windows.Forms.Label();
      this.dgvList = new ExtensionGridView(this.components);
      this.colModel = new System.Windows.Forms.DataGridViewTextBoxColumn();
      this.colChannel = new System.Windows.Forms.DataGridViewTextBoxColumn();
      this.colItem1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
      this.colItem2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
      this.colItem3 = new System.Windows.Forms.DataGridViewTextBoxColumn();
      this.colItem4 = new System.Windows.Forms.DataGridViewTextBoxColumn();
      this.colItem5 = new System.Windows.Forms.DataGridViewTextBoxColumn();
      this.colItem6 = new System.Windows.Forms.DataGridViewTextBoxColumn();
      this.colItem7 = new System.Windows.Forms.DataGridViewTextBoxColumn();
      this.colItem8 = new System.Windows.Forms.DataGridViewTextBoxColumn();
      this.colItem9 = new System.Windows.Forms.DataGridViewTextBoxColumn();
      this.colItem10 = new System.Windows.Forms.DataGridViewTextBoxColumn();
      this.colItem11 = new System.Windows.Forms.DataGridViewTextBoxColumn();
      this.colItem12 = new System.Windows.Forms.DataGridViewTextBoxColumn();
      this.colItem13 = new System.Windows.Forms.DataGridViewTextBoxColumn();
      this.colItem14 = new System.Windows.Forms.DataGridViewTextBoxColumn();
      this.btnClipboard = new System.Windows.Forms.Button();
      this.btnCSVOutput = new System.Windows.Forms.Button();
      this.btnClose = new System.Windows.Forms.Button();
      this.prgBar = new System.Windows.Forms.ProgressBar();
      ((System.ComponentModel.ISupportInitialize)(this.dgvList)).BeginInit();
      this.SuspendLayout();
      // 
      // label1
      // 
      resources.ApplyResources(this.label1, "label1");
      this.label1.Name = "label1";
      // 
      // lblArea
      // 
      resources.ApplyResources(this.lblArea, "lblArea");
      this.lblArea.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
      this.lblArea.Name = "lblArea";
      // 
      // dgvList
      // 
      resources.ApplyResources(this.dgvList, "dgvList");
      this.dgvList.AllowUserToAddRows = false;
      this.dgvList.AllowUserToDeleteRows = false;
      this.dgvList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
      this.dgvList.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colModel,
            this.colChannel,
            this.colItem1,
            this.colItem2,
            this.colItem3,
            this.colItem4,
            this.colItem5,
            this.colItem6,
            this.colItem7,
            this.colItem8,
            this.colItem9,
            this.colItem10,
            this.colItem11,
            this.colItem12,
            this.colItem13,
            this.colItem14});
      dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
      dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window;
      dataGridViewCellStyle1.Font = new System.Drawing.Font("Segoe UI", 9F);
      dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText;
      dataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(205, 213, 235);
      dataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black;
      dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
      this.dgvList.DefaultCellStyle = dataGridViewCellStyle1;
      this.dgvList.Name = "dgvList";
      this.dgvList.ReadOnly = true;
      this.dgvList.RowHeadersVisible = false;
      this.dgvList.RowTemplate.Height = 21;
      // 
      // colModel
      // 
      resources.ApplyResources(this.colModel, "colModel");
      this.colModel.Name = "colModel";
      this.colModel.ReadOnly = true;
      // 
      // colChannel
      // 
      resources.ApplyResources(this.colChannel, "colChannel");
      this.colChannel.Name = "colChannel";
      this.colChannel.ReadOnly = true;
      // 
      // colItem1
      // 
      resources.ApplyResources(this.colItem1, "colItem1");
      this.colItem1.Name = "colItem1";
      this.colItem1.ReadOnly = true;
      // 
      // colItem2
      // 
      resources.ApplyResources(this.colItem2, "colItem2");
      this.colItem2.Name = "colItem2";
      this.colItem2.ReadOnly = true;
      // 
      // colItem3
      // 
      resources.ApplyResources(this.colItem3, "colItem3");
      this.colItem3.Name = "colItem3";
      this.colItem3.ReadOnly = true;
      // 
      // colItem4
      // 
      resources.ApplyResources(this.colItem4, "colItem4");
      this.colItem4.Name = "colItem4";
      this.colItem4.ReadOnly = true;
      // 
      // colItem5
      // 
      resources.ApplyResources(this.colItem5, "colItem5");
      this.colItem5.Name = "colItem5";
      this.colItem5.ReadOnly = true;
      // 
      // colItem6
      // 
      resources.ApplyResources(this.colItem6, "colItem6");
      this.colItem6.Name = "colItem6";
      this.colItem6.ReadOnly = true;
      // 
      // colItem7
      // 
      resources.ApplyResources(this.colItem7, "colItem7");
      this.colItem7.Name = "colItem7";
      this.colItem7.ReadOnly = true;
      // 
      // colItem8
      // 
      resources.ApplyResources(this.colItem8, "colItem8");
      this.colItem8.Name = "colItem8";
      this.colItem8.ReadOnly = true;
      // 
      // colItem9
      // 
      resources.ApplyResources(this.colItem9, "colItem9");
      this.colItem9.Name = "colItem9";
      this.colItem9.ReadOnly = true;
      // 
      // colItem10
      // 
      resources.ApplyResources(this.colItem10, "colItem10");
      this.colItem10.Name = "colItem10";
      this.colItem10.ReadOnly = true;
      // 
      // colItem11
      // 
      resources.ApplyResources(this.colItem11, "colItem11");
      this.colItem11.Name = "colItem11";
      this.colItem11.ReadOnly = true;
      // 
      // colItem12
      // 
      resources.ApplyResources(this.colItem12, "colItem12");
      this.colItem12.Name = "colItem12";
      this.colItem12.ReadOnly = true;
      // 
      // colItem13
      // 
      resources.ApplyResources(this.colItem13, "colItem13");
      this.colItem13.Name = "colItem13";
      this.colItem13.ReadOnly = true;
      // 
      // colItem14
      // 
      resources.ApplyResources(this.colItem14, "colItem14");
      this.colItem14.Name = "colItem14";
      this.colItem14.ReadOnly = true;
      // 
      // btnClipboard
      // 
      resources.ApplyResources(this.btnClipboard, "btnClipboard");
      this.btnClipboard.Name = "btnClipboard";
      this.btnClipboard.UseVisualStyleBackColor = true;
      this.btnClipboard.Click += new System.EventHandler(this.BtnClipboard_Click);
      // 
      // btnCSVOutput
      // 
      resources.ApplyResources(this.btnCSVOutput, "btnCSVOutput");
      this.btnCSVOutput.Name = "btnCSVOutput";
      this.btnCSVOutput.UseVisualStyleBackColor = true;
      this.btnCSVOutput.Click += new System.EventHandler(this.BtnCSVOutput_Click);
      // 
      // btnClose
      // 
      resources.ApplyResources(this.btnClose, "btnClose");
      this.btnClose.Name = "btnClose";
      this.btnClose.UseVisualStyleBackColor = true;
      this.btnClose.Click += new System.EventHandler(this.BtnClose_Click);
      // 
      // prgBar
      // 
      resources.ApplyResources(this.prgBar, "prgBar");
      this.prgBar.Name = "prgBar";
      // 
      // FormStatisticalAnalysisResults
      // 
      resources.ApplyResources(this, "$this");
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.Controls.Add(this.prgBar);
      this.Controls.Add(this.btnClose);
      this.Controls.Add(this.btnCSVOutput);
      this.Controls.Add(this.btnClipboard);
      this.Controls.Add(this.dgvList);
      this.Controls.Add(this.lblArea);
      this.Controls.Add(this.label1);
      this.Name = "FormStatisticalAnalysisResults";
      this.ShowIcon = false;
      this.ShowInTaskbar = false;
      this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FormStatisticalAnalysisResults_FormClosing);
      this.Load += new System.EventHandler(this.FormStatisticalAnalysisResults_Load);
      ((System.ComponentModel.ISupportInitialize)(this.dgvList)).EndInit();
      this.ResumeLayout(false);
      this.PerformLayout();
    }
  }
}
