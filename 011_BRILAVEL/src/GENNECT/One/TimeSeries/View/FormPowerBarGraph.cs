/*
 * Shows the harmonic content of up to three channels as bar graphs stacked in a table layout, one
 * OxyPlot column series per graph, with a shared degree cursor, CSV export and screenshots.
 * UpdateGraph does the main work. It reads the three combo boxes and the channel names on the top,
 * middle and bottom buttons. It then pulls one value per harmonic degree from the controller's
 * PowerDegreeManager at the model's cursor point and refills the series and axis labels. Combo,
 * button, key and graph events change shared state (cursor slot, inter-harmonic mode, Y-range
 * reset flags) and then call UpdateGraph or UpdateDegreePos. Event handlers are attached only in
 * the Load handler, after the series are added and the first selections and draw are done.
 */
using BRILAVEL.GENNECT.One.Gui.Winforms;
using BRILAVEL.GENNECT.One.Gui.Winforms.FileFolder;
using BRILAVEL.GENNECT.One.TimeSeries.Controller;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.Setting;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using BRILAVEL.GENNECT.One.TimeSeries.ViewModel;

using OxyPlot;
using OxyPlot.Series;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using ImageFormat = System.Drawing.Imaging.ImageFormat;
using System.IO;
using System.Diagnostics;
using System.Text;
using System.Windows.Forms;
using WeifenLuo.WinFormsUI.Docking;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
  /// <summary>
  /// Dockable panel that also accepts string-keyed commands through Execute.
  /// </summary>
  public class FormPowerBarGraph : DockContent, ICommand
  {
    private MainViewController mController;
    /// <summary>
    /// The three series are filled by UpdateGraph and added to the graphs' plot models once, in the
    /// Load handler; each Tag then holds the list of display texts, one per bar, in bar order.
    /// </summary>
    private ColumnSeries topData = new ColumnSeries() { Title = string.Empty, ColumnWidth = 3 };
    private ColumnSeries middleData = new ColumnSeries() { Title = string.Empty, ColumnWidth = 3 };
    private ColumnSeries bottomData = new ColumnSeries() { Title = string.Empty, ColumnWidth = 3 };
    /// <summary>
    /// Content type taken from cmbMeasuredValue on the last UpdateGraph; OutputCSV reuses it for
    /// units and values.
    /// </summary>
    private PowerDegreeManager.ContentType mContentType;
    /// <summary>
    /// Cursor as an X slot index, not a degree: with inter-harmonics on, slot 2n is degree n and
    /// slot 2n+1 is n.5.
    /// </summary>
    private double currentCursor;
    /// <summary>
    /// Started in the constructor and restarted on each accepted arrow key, so IsKeyPressOK can
    /// measure the gap between key repeats.
    /// </summary>
    private Stopwatch mStopWatch = new Stopwatch();
    /// <summary>
    /// When true, the next UpdateGraph recomputes the Y range of every graph, then clears the flag.
    /// </summary>
    private bool mPlotReset = true;
    /// <summary>
    /// Per-graph Y-range reset flags set after a channel change. When non-null, only the flagged
    /// graphs get a new range, even if mPlotReset is also true. The array is cleared after use.
    /// </summary>
    private bool[] mPlotResetCH;
    /// <summary>
    /// Only ever 0 or 1, used both as a flag and as a multiplier in the X bound: the maximum slot
    /// is D + (1·D + 1) = 2D + 1 when on.
    /// </summary>
    private int mInterHarmonics = 0;
    private OxyColor mInterHarmonicsColor = OxyPlot.OxyColors.LightBlue;
    public FormPowerBarGraph(MainViewController controller)
    {
      mController = controller;
      InitializeComponent();
      mStopWatch.Start();
    }
    /// <summary>
    /// 'Update' redraws with a full Y reset; 'UpdateWire' first points the three buttons back to
    /// the Pri_U1, Pri_I1 and Pri_P1 channels, then does the same.
    /// </summary>
    public void Execute(Dictionary<string, object> parameter, Action<object> completion)
    {
      if (parameter.ContainsKey("Update") == true)
      {
        mPlotReset = true;
        UpdateGraph(true);
      }
      else if (parameter.ContainsKey("UpdateWire") == true)
      {
        btnTop.Text = "Pri_U1";
        btnMiddle.Text = "Pri_I1";
        btnBottom.Text = "Pri_P1";
        mPlotReset = true;
        UpdateGraph(true);
      }
    }
    public void UpdateGraph(bool reset = false)
    {
      // Loaded on every redraw, so each graph's comment follows the current wiring setting for its
      // channel name.
      WireDataSetting WireDataSetting = WireDataSetting.LoadSetting();
      int select_degree = cmbDegree.SelectedIndex;

      // The order must match cmbMeasuredValue's items: index 0 is Level, 1 is RateOfContent and 2
      // is PhaseAngle, the index the handlers treat as phase angle.
      var target_content_type = new[]
      {
        PowerDegreeManager.ContentType.Level,
        PowerDegreeManager.ContentType.RateOfContent,
        PowerDegreeManager.ContentType.PhaseAngle
      };
      // The four arrays line up by index, so ch 0/1/2 always means the top/middle/bottom button,
      // series and graph.
      var targets = new[]
      {
        btnTop,
        btnMiddle,
        btnBottom
      };
      var plotdata = new[]
      {
        topData,
        middleData,
        bottomData
      };
      var plotviews = new[]
      {
        hgbTop,
        hgbMiddle,
        hgbBottom
      };

      mContentType = target_content_type[cmbMeasuredValue.SelectedIndex];
      // 0 plots raw values; any other index plots log10 of the value.
      var select = cmbScale.SelectedIndex;
      // Per graph [min, max] of the plotted valid values, seeded with MaxValue/MinValue so the
      // first value replaces both.
      var y_axis_min_max = new double[3, 2];

      for (var ch = 0; ch < targets.Length; ch++)
      {
        y_axis_min_max[ch, 0] = double.MaxValue;
        y_axis_min_max[ch, 1] = double.MinValue;
        plotviews[ch].AxisX.Labels.Clear();
        plotviews[ch].Model.Title = string.Empty;
        plotviews[ch].Comment = WireDataSetting.GetComment(targets[ch].Text);
        plotdata[ch].Items.Clear();

        //Get ChannelInfo
        var channel = mController.Model.PowerDegreeManager.GetChannelInfo(targets[ch].Text);
        var unit = mController.Model.PowerDegreeManager.GetUIPUnit(mContentType, channel);

        if (string.IsNullOrEmpty(unit) == false)
        {
          plotviews[ch].AxisY.Title = $"[{unit}]";
        }
        else
        {
          plotviews[ch].AxisY.Title = string.Empty;
        }

        var color = mController.View.GetChannelColor(targets[ch].Text);
        plotdata[ch].FillColor = OxyColor.FromUInt32((uint)color.ToArgb());

        plotviews[ch].IsNoData = false;
        plotviews[ch].ValueFormat = mController.Model.PowerDegreeManager.GetUIPRange(mContentType, channel);

        // One text per bar, in the same order as the series items; stored in the series Tag after
        // the degree loop.
        var value_text = new List<string>();
        // Adds one bar at X slot index plus its display text. An invalid value becomes a
        // zero-height bar that does not touch the Y range. Inter-harmonic bars get the light-blue
        // colour.
        var SetValue = new Action<PowerDegreeManager.MeasureItemValue, int, bool>((dx, index, bInterHarmonics) =>
        {
          if (dx.IsValidate == true)
          {
            //y_axisのmaxとmin計算
            double y;
            if (select == 0)
            {
              y = dx.Value;
            }
            else
            {
              // On the log scale a value of 0 is drawn at 0 instead of log10(0) = -infinity; for
              // example, 100 plots as 2 and 0.01 as -2.
              if (dx.Value != 0)
              {
                y = Math.Log10(dx.Value);
              }
              else
              {
                y = 0d;
              }

            }
            var v = new ColumnItem(y, index);
            if (bInterHarmonics == true)
            {
              v.Color = mInterHarmonicsColor;
            }
            plotdata[ch].Items.Add(v);
            if (y < y_axis_min_max[ch, 0])
            {
              y_axis_min_max[ch, 0] = y;
            }
            if (y > y_axis_min_max[ch, 1])
            {
              y_axis_min_max[ch, 1] = y;
            }
          }
          else
          {
            var v = new ColumnItem(0d, index);
            if (bInterHarmonics == true)
            {
              v.Color = mInterHarmonicsColor;
            }
            plotdata[ch].Items.Add(v);
          }
          value_text.Add(dx.TextValue);
        });

        // Degrees run from 0 to DegreeMaxCount inclusive, giving DegreeMaxCount + 1 bars, or twice
        // that with inter-harmonics on.
        for (var degree = 0; degree <= mController.Model.PowerDegreeManager.DegreeMaxCount; degree++)
        {
          var value = mController.Model.PowerDegreeManager.GetUIPContentValue(mContentType, channel, degree, mController.Model.CursorPoint);
          // cmbDegree 0 keeps all degrees, 1 keeps odd and 2 keeps even, and degree 0 always
          // passes. With the odd filter, degree 3 is plotted and degree 4 becomes a blank bar with
          // text None.
          if (degree == 0 || select_degree == 0 || (select_degree == 1 && degree % 2 != 0) || (select_degree == 2 && degree % 2 == 0))
          {
            var p = degree;
            // With inter-harmonics on, degree n uses slot 2n and its IEC inter-harmonic value uses
            // slot 2n + 1; for example, degree 3 fills slots 6 and 7.
            if (mInterHarmonics == 1)
            {
              p = degree * 2;
            }
            SetValue(value, p, false);
            if (mInterHarmonics == 1)
            {
              //分数高調波もグラフデータで表示.
              p++;
              var value_ih = mController.Model.PowerDegreeManager.GetUIPContentIECValue(mContentType, channel, degree, mController.Model.CursorPoint);
              SetValue(value_ih, p, true);
            }
          }
          else
          {
            // Filtered-out degrees still add zero bars and None texts, so the counts of bars,
            // texts and axis labels stay equal.
            var p = new ColumnItem(0d, degree);
            plotdata[ch].Items.Add(p);
            value_text.Add("None");
            if (mInterHarmonics == 1)
            {
              p = new ColumnItem(0d, degree);
              p.Color = mInterHarmonicsColor;
              plotdata[ch].Items.Add(p);
              value_text.Add("None");
            }
          }
          // Labels are per slot: '0', '0.5', '1', '1.5' and so on with inter-harmonics on, plain
          // degree numbers otherwise.
          plotviews[ch].AxisX.Labels.Add(degree.ToString());
          if (mInterHarmonics == 1)
          {
            var iv = degree + 0.5;
            plotviews[ch].AxisX.Labels.Add(iv.ToString("N1"));
          }
        }
        plotdata[ch].Tag = value_text;
        plotviews[ch].AxisX.MajorGridlineStyle = LineStyle.Solid;
        plotviews[ch].AxisX.MajorGridlineColor = OxyColors.DarkGray;

      }

      // The X axis spans slots 0..D, or 0..2D + 1 with inter-harmonics. For example, D = 50 gives
      // 50 or 101, the same bound that BtnNextCursor uses.
      hgbTop.AxisX.Minimum = 0;
      hgbTop.AxisX.MajorStep = 50;
      hgbTop.AxisX.Maximum = mController.Model.PowerDegreeManager.DegreeMaxCount + ((mInterHarmonics * mController.Model.PowerDegreeManager.DegreeMaxCount) + (mInterHarmonics));
      hgbMiddle.AxisX.Minimum = 0;
      hgbMiddle.AxisX.MajorStep = 50;
      hgbMiddle.AxisX.Maximum = mController.Model.PowerDegreeManager.DegreeMaxCount + ((mInterHarmonics * mController.Model.PowerDegreeManager.DegreeMaxCount) + (mInterHarmonics));
      hgbBottom.AxisX.Minimum = 0;
      hgbBottom.AxisX.MajorStep = 50;
      hgbBottom.AxisX.Maximum = mController.Model.PowerDegreeManager.DegreeMaxCount + ((mInterHarmonics * mController.Model.PowerDegreeManager.DegreeMaxCount) + (mInterHarmonics));

      // The Y range is recalculated only on request; other redraws leave the current Y axis
      // settings as they are.
      if (mPlotReset == true || mPlotResetCH != null)
      {
        for (var ch = 0; ch < plotviews.Length; ch++)
        {
          // With no valid value the range defaults to -1..1, and a flat range such as 5..5 is
          // widened to 4..6. A 10% margin is then added on both sides: min 2 and max 12 give
          // margin 1 and axis 1..13. The margin is also the smallest range allowed.
          if (mPlotResetCH == null || mPlotResetCH[ch] == true)
          {
            // Yレンジ同一対応
            if (y_axis_min_max[ch, 0] == double.MaxValue)
            {
              y_axis_min_max[ch, 0] = -1;
            }
            if (y_axis_min_max[ch, 1] == double.MinValue)
            {
              y_axis_min_max[ch, 1] = 1;
            }
            if (y_axis_min_max[ch, 0] == y_axis_min_max[ch, 1])
            {
              y_axis_min_max[ch, 0]--;
              y_axis_min_max[ch, 1]++;
            }
            double margin = (y_axis_min_max[ch, 1] - y_axis_min_max[ch, 0]) * 0.1;
            plotviews[ch].AxisY.Minimum = y_axis_min_max[ch, 0] - margin;
            plotviews[ch].AxisY.Maximum = y_axis_min_max[ch, 1] + margin;
            plotviews[ch].AxisY.MinimumRange = margin;
            plotviews[ch].Model.ResetAllAxes();
          }
        }
        mPlotReset = false;
        mPlotResetCH = null;
      }
      // The data is already in the series; invalidating redraws all three graphs before the cursor
      // and label are moved.
      hgbTop.Model.PlotView.InvalidatePlot(true);
      hgbMiddle.Model.PlotView.InvalidatePlot(true);
      hgbBottom.Model.PlotView.InvalidatePlot(true);

      UpdateDegreePos();
    }

    /// <summary>
    /// Shows the cursor as a degree: the slot itself normally, or half of it with inter-harmonics,
    /// so slot 7 shows [3.5]. Then moves the cursor line on all three graphs.
    /// </summary>
    private void UpdateDegreePos()
    {
      if (mInterHarmonics == 0)
      {
        lblDegreePos.Text = string.Format("[{0}]", currentCursor);
      }
      else
      {
        var v = currentCursor / 2d;
        lblDegreePos.Text = "[" + v.ToString("N1") + "]";
      }

      hgbTop.MoveCursor(currentCursor); //カーソル移動
      hgbMiddle.MoveCursor(currentCursor);
      hgbBottom.MoveCursor(currentCursor);
    }


    /// <summary>
    /// Left and Right arrows step the cursor at most once per 200 ms, after moving focus to the
    /// matching button. Arrow presses inside that window are still swallowed by returning true.
    /// Other keys go to the base handling.
    /// </summary>
    protected override bool ProcessDialogKey(Keys keyData)
    {
      switch (keyData)
      {
        case (Keys.Left):
          if (IsKeyPressOK() == true)
          {
            if (btnPrevCursor.Focused == false)
            {
              btnPrevCursor.Focus();
            }
            BtnPrevCursor_Click(null, null);
          }
          break;
        case (Keys.Right):
          if (IsKeyPressOK() == true)
          {
            if (btnNextCursor.Focused == false)
            {
              btnNextCursor.Focus();
            }
            BtnNextCursor_Click(null, null);
          }
          break;
        default:
          return base.ProcessDialogKey(keyData);
      }
      //この場合、キーが押されたよ、という伝達はタスクバイが押された、という判定にならない
      return true;
    }

    /// <summary>
    /// Accepts a key only if more than 200 ms have passed since the last accepted one, restarting
    /// the timer on acceptance.
    /// </summary>
    private bool IsKeyPressOK()
    {
      if (mStopWatch.ElapsedMilliseconds > 200)
      {
        mStopWatch.Restart();
        return true;
      }
      else
      {
        return false;
      }
    }

    private void FormPowerBarGraph_Load(object sender, EventArgs e)
    {
      this.AutoScrollMinSize = new System.Drawing.Size(420, 520);
      this.AutoScroll = true;

      // Initial selections are made before the SelectedIndexChanged handlers are attached below,
      // so they trigger no extra redraws.
      cmbScale.SelectedIndex = 0;
      cmbMeasuredValue.SelectedIndex = 0;
      cmbDegree.SelectedIndex = 0;

      // The series must be in the models before the first UpdateGraph call draws them.
      hgbTop.Model.Series.Add(topData);
      hgbTop.Model.Title = string.Empty;
      hgbMiddle.Model.Series.Add(middleData);
      hgbMiddle.Model.Title = string.Empty;
      hgbMiddle.Tag = true;
      hgbBottom.Model.Series.Add(bottomData);
      hgbBottom.Model.Title = string.Empty;
      hgbBottom.Tag = true;

      UpdateGraph(true);   //Harmonicの初期値をセットして表示

      // DrawButtonColor and BtnTMB_Click cast each button's Tag to bool, so every button needs a
      // bool Tag before they run; true means its graph row is shown.
      btnTop.Tag = true;	// ボタンの機能Onを設定.
      btnMiddle.Tag = true; // ボタンの機能Onを設定.
      btnBottom.Tag = true; // ボタンの機能Onを設定.
      DrawButtonColor(btnTop);
      DrawButtonColor(btnMiddle);
      DrawButtonColor(btnBottom);

      // Handlers are attached only after the first draw, so the setup above does not run them.
      cmbDegree.SelectedIndexChanged += CmbSelectedIndexChanged;
      cmbMeasuredValue.SelectedIndexChanged += CmbMeasuredValue_SelectedIndexChanged;
      cmbScale.SelectedIndexChanged += CmbScale_SelectedIndexChanged;
      btnTop.Click += BtnTMB_Click;
      btnMiddle.Click += BtnTMB_Click;
      btnBottom.Click += BtnTMB_Click;
      btnPrevCursor.LeftButtonClick += BtnPrevCursor_Click;
      btnNextCursor.LeftButtonClick += BtnNextCursor_Click;
      btnCSVOutput.Click += BtnCSVOutput_Click;
      btnScreenShot.Click += BtnScreenShot_Click;
      hgbTop.ChangeDegreePosEvent += Harmonic_ChangeDegreePosEvent;
      hgbMiddle.ChangeDegreePosEvent += Harmonic_ChangeDegreePosEvent;
      hgbBottom.ChangeDegreePosEvent += Harmonic_ChangeDegreePosEvent;

      // The inter-harmonic switch is shown and wired only for IEC instruments; otherwise nothing
      // can set mInterHarmonics to 1.
      if (mController.Model.PowerDegreeManager.IsIEC == true)
      {
        //IEC測定機器以外の場合は消しておく
        lblInterHarmonics.Visible = true;
        btnInterHarmonics.Visible = true;
        btnInterHarmonics.Click += BtnInterHarmonics_Click;
      }
    }

    /// <summary>
    /// The graph reports a new cursor slot under the key DegreePos. The value is unboxed as double,
    /// so the sender must box a double.
    /// </summary>
    private void Harmonic_ChangeDegreePosEvent(object sender, HarmonicGraphBarControl.DegreePosEventArgs e)
    {
      if (e.Values.ContainsKey("DegreePos") == true)
      {
        //カーソル位置
        currentCursor = (double)e.Values["DegreePos"];
        UpdateDegreePos();
      }
    }

    private void CmbScale_SelectedIndexChanged(object sender, EventArgs e)
    {
      // Phase angle (index 2) allows only the linear scale. Choosing another scale is undone by
      // setting index 0, which re-enters this handler and redraws through the else branch.
      if (cmbMeasuredValue.SelectedIndex == 2 && cmbScale.SelectedIndex != 0)
      {
        cmbScale.SelectedIndex = 0;
      }
      else
      {
        mPlotReset = true;
        UpdateGraph();
      }
    }

    private void CmbMeasuredValue_SelectedIndexChanged(object sender, EventArgs e)
    {
      // Phase angle turns inter-harmonic mode off and halves the cursor back to a degree slot,
      // truncating: slot 7 becomes 3.
      if (cmbMeasuredValue.SelectedIndex == 2)
      {
        // 位相角
        if (mController.Model.PowerDegreeManager.IsIEC == true)
        {
          // iecの場合は位相角計測できるのでつかえない.
          btnInterHarmonics.Enabled = false;
        }
        if (mInterHarmonics == 1)
        {
          //分数高調波モードの場合
          mInterHarmonics = 0;
          btnInterHarmonics.Text = Resources.TS_TXT_SWITCH_OFF;
          currentCursor = (int)(currentCursor / 2d);
        }

        // Returning here relies on the scale change re-entering CmbScale_SelectedIndexChanged,
        // which does the redraw.
        if (cmbScale.SelectedIndex != 0)
        {
          cmbScale.SelectedIndex = 0;
          return;
        }
      }
      else
      {
        if (mController.Model.PowerDegreeManager.IsIEC == true)
        {
          // iecの場合は位相角計測できるのでつかえない.
          btnInterHarmonics.Enabled = true;
        }
      }

      mPlotReset = true;
      UpdateGraph();
    }

    private void BtnPrevCursor_Click(object sender, EventArgs e)
    {
      if (currentCursor > 0)
      {
        currentCursor--;
        UpdateDegreePos();
      }
    }

    private void BtnNextCursor_Click(object sender, EventArgs e)
    {
      // The upper bound matches the X-axis maximum: D, or 2D + 1 with inter-harmonics.
      if (currentCursor + 1 <= (mController.Model.PowerDegreeManager.DegreeMaxCount + ((mController.Model.PowerDegreeManager.DegreeMaxCount * mInterHarmonics) + mInterHarmonics)))
      {
        currentCursor++;
        UpdateDegreePos();
      }
    }

    /// <summary>
    /// Lets the user pick the channel for the clicked button in a modal dialog, and Cancel leaves
    /// everything as is. Afterwards each button's Tag is read as whether its graph row is shown.
    /// </summary>
    private void BtnTMB_Click(object sender, EventArgs e)
    {
      Button button = sender as Button;
      using (FormPowerSelectCH2 form = new FormPowerSelectCH2(mController, button))
      {
        if (form.ShowDialog() == DialogResult.Cancel)
        {
          return;
        }
      }

      // Only the graph of the clicked button gets a new Y range on the following UpdateGraph.
      mPlotResetCH = new bool[] {
        (object)sender == (object)btnTop,
        (object)sender == (object)btnMiddle,
        (object)sender == (object)btnBottom
      };
      DrawButtonColor(button);

      this.SuspendLayout();
      // Counts the shown graphs. If all are off, the clicked one is switched back on, so at least
      // one stays shown.
      int cnt = ((bool)btnTop.Tag ? 1 : 0) + ((bool)btnMiddle.Tag ? 1 : 0) + ((bool)btnBottom.Tag ? 1 : 0);
      if (cnt == 0)
      {
        //必ず１Ｃｈ出すことにする
        button.Tag = true;
        cnt = 1;
        DrawButtonColor(button);
      }
      else
      {
        // Shown rows get Percent heights of equal value, so they share the panel evenly; a 600 px
        // panel with two rows gives 300 each, that is halves. Hidden rows become Absolute 0.
        float ratio = 0;
        if (cnt == 1)
        {
          ratio = 1f;
        }
        else if (cnt == 2)
        {
          ratio = 0.5f;
        }
        else if (cnt == 3)
        {
          ratio = 0.33f;
        }
        int height = (int)(tblLayoutPanel.Height * ratio);
        bool[] vls = new bool[] { (bool)btnTop.Tag, (bool)btnMiddle.Tag, (bool)btnBottom.Tag };
        for (int idx = 0; idx < vls.Length; idx++)
        {
          if (vls[idx] == true)
          {
            tblLayoutPanel.RowStyles[idx].SizeType = SizeType.Percent;
            tblLayoutPanel.RowStyles[idx].Height = height;
          }
          else
          {
            tblLayoutPanel.RowStyles[idx].SizeType = SizeType.Absolute;
            tblLayoutPanel.RowStyles[idx].Height = 0;
          }
        }
      }
      this.ResumeLayout();
      UpdateGraph(true);
    }

    private void CmbSelectedIndexChanged(object sender, EventArgs e)
    {
      UpdateGraph();
    }

    /// <summary>
    /// Blue with white text for a shown graph, white with black text for a hidden one.
    /// </summary>
    private void DrawButtonColor(Button button)
    {
      if ((bool)button.Tag)
      {
        button.BackColor = Color.Blue;
        button.ForeColor = Color.White;
      }
      else
      {
        button.BackColor = Color.White;
        button.ForeColor = Color.Black;
      }
    }

    #region CSV出力

    #region フォームイベント

    /// <summary>
    /// Writes the CSV to the chosen file, then selects it in a folder window. Any failure while
    /// writing is shown as a warning instead of being thrown.
    /// </summary>
    private void BtnCSVOutput_Click(object sender, EventArgs e)
    {
      // SaveFileDialog インスタンスを生成
      using (SaveFileDialog dialog = new SaveFileDialog()
      {
        // ファイル名
        FileName = string.Empty,
        // 初期表示するディレクトリ
        InitialDirectory = string.Empty,
        // ファイルフィルタ
        Filter = @"CSV File(*.csv)|*.csv",
        FilterIndex = 0,
        // ダイアログボックスのタイトルを指定する
        Title = btnCSVOutput.Text,
        // ダイアログボックスを閉じる前に現在のディレクトリを復元するようにする
        RestoreDirectory = true,
        // 既に存在するファイルの名前が指定されたとき警告を表示する
        OverwritePrompt = true,
        // 存在しないパスが指定されたとき警告を表示する
        CheckPathExists = true
      })
      {
        // ダイアログを表示する
        if (dialog.ShowDialog() == DialogResult.OK)
        {
          // OK ボタンがクリックされたとき
          try
          {
            using (StreamWriter sw = new StreamWriter(dialog.FileName, false, Encoding.GetEncoding("UTF-8")))
            {
              OutputCSV(sw);
            }
            // 出力したファイルをフォルダ上で選択表示する.
            FileFolderUtility.OpenFolderAndSelectFileOrFolder(dialog.FileName);
          }
          catch (Exception exp)
          {
            MsgBox.Warning(MessageBoxButtons.OK, Resources.TS_MSG_WARN_EXCEPTION, exp.Message);
          }
        }
      } // end of using SaveFileDialog...
    }

    /// <summary>
    /// Writes four '#' header lines with the creation time and the current combo texts. Next comes
    /// an Order column plus one column per shown channel, named caption[unit]. Hidden channels get
    /// no column, so every row has as many cells as the header.
    /// </summary>
    private void OutputCSV(StreamWriter streamWriter)
    {
      PowerDegreeManager.ChannelInfo[] channels = new PowerDegreeManager.ChannelInfo[3];
      bool[] channel_enable = new bool[3];
      var buttons = new Button[]
      {
        btnTop,
        btnMiddle,
        btnBottom
      };


      streamWriter.WriteLine("#Creation DateTime,=,\"" + DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + "\""); //作成日時
      streamWriter.WriteLine("#Scale,=,\"" + cmbScale.Text + "\""); //スケール
      streamWriter.WriteLine("#Content,=,\"" + cmbMeasuredValue.Text + "\""); //含有
      streamWriter.WriteLine("#Harm Orders,=,\"" + cmbDegree.Text + "\""); //表示

      var plotdata = new[] { topData, middleData, bottomData };
      streamWriter.Write("Order");

      for (int i = 0; i < buttons.Length; i++)
      {
        channel_enable[i] = (bool)buttons[i].Tag;
        if (channel_enable[i] == true)
        {
          PowerDegreeManager.ChannelInfo channel = mController.Model.PowerDegreeManager.GetChannelInfo(buttons[i].Text);
          channels[i] = channel;
          string unit = mController.Model.PowerDegreeManager.GetUIPUnit(mContentType, channel);
          //高調波次数データフォーマット
          streamWriter.Write("," + buttons[i].Text + "[" + unit + "]");
        }
      }

      streamWriter.WriteLine();

      int x = cmbDegree.SelectedIndex;
      // Rows use the same degree filter as the graph. Values are read again from
      // PowerDegreeManager at the model cursor point, not from the bars, so the log scale does not
      // affect them.
      for (int i = 0; i <= mController.Model.PowerDegreeManager.DegreeMaxCount; i++)
      {
        if (i == 0 || x == 0 || (x == 1 && (i % 2 != 0)) || (x == 2 && (i % 2 == 0)))
        {
          streamWriter.Write(string.Format("{0}", i));//次数データ

          for (int ch = 0; ch < 3; ch++)
          {
            if (channel_enable[ch] == true)
            {
              var value = mController.Model.PowerDegreeManager.GetUIPContentValue(mContentType, channels[ch], i, mController.Model.CursorPoint);
              // A degree at or beyond the bar count of this graph gets an empty cell; invalid
              // values are written as their text form.
              if (i < plotdata[ch].Items.Count)
              {
                if (value.IsValidate == true)
                {
                  streamWriter.Write(string.Format(",{0}", value.Value));//次数データ
                }
                else
                {
                  streamWriter.Write("," + value.TextValue);//次数データ
                }
              }
              else
              {
                streamWriter.Write(",");
              }
            }
          }
          streamWriter.WriteLine();

          //分数高調波
          if (mInterHarmonics == 1)
          {
            // With inter-harmonics on, each degree row is followed by an n.5 row read from the IEC
            // inter-harmonic getter, matching the odd bar slots.
            var sv = i + 0.5;
            streamWriter.Write(sv.ToString("N1"));//次数データ

            for (int ch = 0; ch < 3; ch++)
            {
              if (channel_enable[ch] == true)
              {
                var value = mController.Model.PowerDegreeManager.GetUIPContentIECValue(mContentType, channels[ch], i, mController.Model.CursorPoint);
                if (i < plotdata[ch].Items.Count)
                {
                  if (value.IsValidate == true)
                  {
                    streamWriter.Write(string.Format(",{0}", value.Value));//次数データ
                  }
                  else
                  {
                    streamWriter.Write("," + value.TextValue);//次数データ
                  }
                }
                else
                {
                  streamWriter.Write(",");
                }
              }
            }
            streamWriter.WriteLine();
          }
        }
      }
    }

    #endregion フォームイベント

    #endregion CSV出力

    #region スクリーンショット

    /// <summary>
    /// Opens the screenshot dialog with ScreenShot as its callback; the dialog supplies the save
    /// mode and file name.
    /// </summary>
    private void BtnScreenShot_Click(object sender, EventArgs e)
    {
      using (FormPowerScreenShot form = new FormPowerScreenShot(ScreenShot))
      {
        form.ShowDialog();
      }
    }

    /// <summary>
    /// Renders the graph table only (not the control group) at its current size. Returns true on
    /// success; on any exception it shows a warning and returns false.
    /// </summary>
    private bool ScreenShot(FormPowerScreenShot.SaveMode saveMode, string file_name)
    {
      try
      {
        switch (saveMode)
        {
          case FormPowerScreenShot.SaveMode.PNG_FILE:
          case FormPowerScreenShot.SaveMode.PNG_CLIPBOARD:
            {
              Size size = tblLayoutPanel.Size;
              using (var bmp = new Bitmap(size.Width, size.Height))
              {
                tblLayoutPanel.DrawToBitmap(bmp, new Rectangle(0, 0, size.Width, size.Height));
                if (saveMode == FormPowerScreenShot.SaveMode.PNG_FILE)
                {
                  bmp.Save(file_name, ImageFormat.Png);
                }
                else
                {
                  System.Windows.Forms.Clipboard.SetImage(bmp);
                }
              }
            }
            break;

          // The EMF modes capture to a bitmap just like the PNG modes; the file gets that bitmap
          // drawn into an enhanced metafile, and the clipboard gets the bitmap itself.
          case FormPowerScreenShot.SaveMode.EMF_FILE:
          case FormPowerScreenShot.SaveMode.EMF_CLIPBOARD:
            {
              Size size = tblLayoutPanel.Size;
              using (var bmp = new Bitmap(size.Width, size.Height))
              {
                tblLayoutPanel.DrawToBitmap(bmp, new Rectangle(0, 0, size.Width, size.Height));
                if (saveMode == FormPowerScreenShot.SaveMode.EMF_FILE)
                {
                  FormPowerScreenShot.SaveEmf(tblLayoutPanel, bmp, file_name);
                }
                else
                {
                  System.Windows.Forms.Clipboard.SetImage(bmp);
                }
              }
            }
            break;
        }
      }
      catch (Exception e)
      {
        MsgBox.Warning(MessageBoxButtons.OK, Resources.TS_MSG_WARN_EXCEPTION, e.Message);
        return false;
      }
      return true;
    }
    #endregion スクリーンショット

    #region 分数高調波
    /// <summary>
    /// Toggles mInterHarmonics between 0 and 1 and rescales the cursor to the same degree: slot 3
    /// becomes 6 when turning on, and slot 7 becomes 3 when turning off. Does nothing while phase
    /// angle is selected.
    /// </summary>
    private void BtnInterHarmonics_Click(object sender, EventArgs e)
    {
      if (cmbMeasuredValue.SelectedIndex == 2)
      {
        //unuse
        return;
      }
      mInterHarmonics = (mInterHarmonics + 1) % 2;
      if (mInterHarmonics == 1)
      {
        btnInterHarmonics.Text = Resources.TS_TXT_SWITCH_ON;
        currentCursor = (int)(currentCursor * 2d);
      }
      else
      {
        btnInterHarmonics.Text = Resources.TS_TXT_SWITCH_OFF;
        currentCursor = (int)(currentCursor/2d);
      }
      mPlotReset = true;
      UpdateGraph();
    }

    #endregion 分数高調波

    #region デザイナ

    /// <summary>
    /// Holds components created with it, such as the repeat buttons; disposed in Dispose.
    /// </summary>
    private System.ComponentModel.IContainer components = null;
    private TableLayoutPanel tblLayoutPanel;
    private GroupBox groupBox1;
    private ComboBox cmbDegree;
    private ComboBox cmbMeasuredValue;
    private ComboBox cmbScale;
    private Button btnBottom;
    private Button btnMiddle;
    private Label label4;
    private Button btnTop;
    private Label label3;
    private Label label2;
    private Label label5;
    private BRILAVEL.GENNECT.One.Gui.Winforms.Button.ButtonClickRepeat btnNextCursor;
    private BRILAVEL.GENNECT.One.Gui.Winforms.Button.ButtonClickRepeat btnPrevCursor;
    private Label label6;
    private HarmonicGraphBarControl hgbTop;
    private HarmonicGraphBarControl hgbMiddle;
    private HarmonicGraphBarControl hgbBottom;
    private Button btnCSVOutput;
    private Button btnScreenShot;
    private Label lblDegreePos;
    private Button btnInterHarmonics;
    private Label lblInterHarmonics;

    protected override void Dispose(bool disposing)
    {
      if (disposing && (components != null))
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    /// <summary>
    /// Builds the controls, applies localized resources to each one and places the three graphs in
    /// rows 0 to 2 of the table. Also sets KeyPreview, HideOnClose and the Load handler.
    /// </summary>
    private void InitializeComponent()
    {
      this.components = new System.ComponentModel.Container();
      System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormPowerBarGraph));
      this.tblLayoutPanel = new TableLayoutPanel();
      this.groupBox1 = new GroupBox();
      this.btnInterHarmonics = new Button();
      this.btnScreenShot = new Button();
      this.btnCSVOutput = new Button();
      this.btnNextCursor = new BRILAVEL.GENNECT.One.Gui.Winforms.Button.ButtonClickRepeat(this.components);
      this.btnPrevCursor = new BRILAVEL.GENNECT.One.Gui.Winforms.Button.ButtonClickRepeat(this.components);
      this.cmbDegree = new ComboBox();
      this.cmbMeasuredValue = new ComboBox();
      this.cmbScale = new ComboBox();
      this.btnBottom = new Button();
      this.btnMiddle = new Button();
      this.lblDegreePos = new Label();
      this.label6 = new Label();
      this.lblInterHarmonics = new Label();
      this.label4 = new Label();
      this.btnTop = new Button();
      this.label3 = new Label();
      this.label2 = new Label();
      this.label5 = new Label();
      this.hgbTop = new HarmonicGraphBarControl();
      this.hgbMiddle = new HarmonicGraphBarControl();
      this.hgbBottom = new HarmonicGraphBarControl();
      this.tblLayoutPanel.SuspendLayout();
      this.groupBox1.SuspendLayout();
      this.SuspendLayout();
      // 
      // tblLayoutPanel
      // 
      resources.ApplyResources(this.tblLayoutPanel, "tblLayoutPanel");
      this.tblLayoutPanel.Controls.Add(this.hgbTop, 0, 0);
      this.tblLayoutPanel.Controls.Add(this.hgbMiddle, 0, 1);
      this.tblLayoutPanel.Controls.Add(this.hgbBottom, 0, 2);
      this.tblLayoutPanel.Name = "tblLayoutPanel";
      // 
      // groupBox1
      // 
      resources.ApplyResources(this.groupBox1, "groupBox1");
      this.groupBox1.Controls.Add(this.btnInterHarmonics);
      this.groupBox1.Controls.Add(this.btnScreenShot);
      this.groupBox1.Controls.Add(this.btnCSVOutput);
      this.groupBox1.Controls.Add(this.btnNextCursor);
      this.groupBox1.Controls.Add(this.btnPrevCursor);
      this.groupBox1.Controls.Add(this.cmbDegree);
      this.groupBox1.Controls.Add(this.cmbMeasuredValue);
      this.groupBox1.Controls.Add(this.cmbScale);
      this.groupBox1.Controls.Add(this.btnBottom);
      this.groupBox1.Controls.Add(this.btnMiddle);
      this.groupBox1.Controls.Add(this.lblDegreePos);
      this.groupBox1.Controls.Add(this.label6);
      this.groupBox1.Controls.Add(this.lblInterHarmonics);
      this.groupBox1.Controls.Add(this.label4);
      this.groupBox1.Controls.Add(this.btnTop);
      this.groupBox1.Controls.Add(this.label3);
      this.groupBox1.Controls.Add(this.label2);
      this.groupBox1.Controls.Add(this.label5);
      this.groupBox1.Name = "groupBox1";
      this.groupBox1.TabStop = false;
      // 
      // btnInterHarmonics
      // 
      resources.ApplyResources(this.btnInterHarmonics, "btnInterHarmonics");
      this.btnInterHarmonics.Name = "btnInterHarmonics";
      this.btnInterHarmonics.UseVisualStyleBackColor = true;
      // 
      // btnScreenShot
      // 
      resources.ApplyResources(this.btnScreenShot, "btnScreenShot");
      this.btnScreenShot.Name = "btnScreenShot";
      this.btnScreenShot.UseVisualStyleBackColor = true;
      // 
      // btnCSVOutput
      // 
      resources.ApplyResources(this.btnCSVOutput, "btnCSVOutput");
      this.btnCSVOutput.Name = "btnCSVOutput";
      this.btnCSVOutput.UseVisualStyleBackColor = true;
      // 
      // btnNextCursor
      // 
      resources.ApplyResources(this.btnNextCursor, "btnNextCursor");
      this.btnNextCursor.Name = "btnNextCursor";
      this.btnNextCursor.UseVisualStyleBackColor = true;
      // 
      // btnPrevCursor
      // 
      resources.ApplyResources(this.btnPrevCursor, "btnPrevCursor");
      this.btnPrevCursor.Name = "btnPrevCursor";
      this.btnPrevCursor.UseVisualStyleBackColor = true;
      // 
      // cmbDegree
      // 
      this.cmbDegree.DropDownStyle = ComboBoxStyle.DropDownList;
      this.cmbDegree.FormattingEnabled = true;
      this.cmbDegree.Items.AddRange(new object[] {
        resources.GetString("cmbDegree.Items"),
        resources.GetString("cmbDegree.Items1"),
        resources.GetString("cmbDegree.Items2")});
      resources.ApplyResources(this.cmbDegree, "cmbDegree");
      this.cmbDegree.Name = "cmbDegree";
      // 
      // cmbMeasuredValue
      // 
      this.cmbMeasuredValue.DropDownStyle = ComboBoxStyle.DropDownList;
      this.cmbMeasuredValue.FormattingEnabled = true;
      this.cmbMeasuredValue.Items.AddRange(new object[] {
        resources.GetString("cmbMeasuredValue.Items"),
        resources.GetString("cmbMeasuredValue.Items1"),
        resources.GetString("cmbMeasuredValue.Items2")});
      resources.ApplyResources(this.cmbMeasuredValue, "cmbMeasuredValue");
      this.cmbMeasuredValue.Name = "cmbMeasuredValue";
      // 
      // cmbScale
      // 
      this.cmbScale.DropDownStyle = ComboBoxStyle.DropDownList;
      this.cmbScale.FormattingEnabled = true;
      this.cmbScale.Items.AddRange(new object[] {
        resources.GetString("cmbScale.Items"),
        resources.GetString("cmbScale.Items1")});
      resources.ApplyResources(this.cmbScale, "cmbScale");
      this.cmbScale.Name = "cmbScale";
      // 
      // btnBottom
      // 
      resources.ApplyResources(this.btnBottom, "btnBottom");
      this.btnBottom.Name = "btnBottom";
      this.btnBottom.UseVisualStyleBackColor = true;
      // 
      // btnMiddle
      // 
      resources.ApplyResources(this.btnMiddle, "btnMiddle");
      this.btnMiddle.Name = "btnMiddle";
      this.btnMiddle.UseVisualStyleBackColor = true;
      // 
      // lblDegreePos
      // 
      resources.ApplyResources(this.lblDegreePos, "lblDegreePos");
      this.lblDegreePos.Name = "lblDegreePos";
      // 
      // label6
      // 
      resources.ApplyResources(this.label6, "label6");
      this.label6.Name = "label6";
      // 
      // lblInterHarmonics
      // 
      resources.ApplyResources(this.lblInterHarmonics, "lblInterHarmonics");
      this.lblInterHarmonics.Name = "lblInterHarmonics";
      // 
      // label4
      // 
      resources.ApplyResources(this.label4, "label4");
      this.label4.Name = "label4";
      // 
      // btnTop
      // 
      resources.ApplyResources(this.btnTop, "btnTop");
      this.btnTop.Name = "btnTop";
      this.btnTop.UseVisualStyleBackColor = true;
      // 
      // label3
      // 
      resources.ApplyResources(this.label3, "label3");
      this.label3.Name = "label3";
      // 
      // label2
      // 
      resources.ApplyResources(this.label2, "label2");
      this.label2.Name = "label2";
      // 
      // label5
      // 
      resources.ApplyResources(this.label5, "label5");
      this.label5.Name = "label5";
      // 
      // hgbTop
      // 
      resources.ApplyResources(this.hgbTop, "hgbTop");
      this.hgbTop.IsNoData = false;
      this.hgbTop.Name = "hgbTop";
      this.hgbTop.ValueFormat = "F2";
      // 
      // hgbMiddle
      // 
      resources.ApplyResources(this.hgbMiddle, "hgbMiddle");
      this.hgbMiddle.IsNoData = false;
      this.hgbMiddle.Name = "hgbMiddle";
      this.hgbMiddle.ValueFormat = "F2";
      // 
      // hgbBottom
      // 
      resources.ApplyResources(this.hgbBottom, "hgbBottom");
      this.hgbBottom.IsNoData = false;
      this.hgbBottom.Name = "hgbBottom";
      this.hgbBottom.ValueFormat = "F2";
      // 
      // FormPowerBarGraph
      // 
      resources.ApplyResources(this, "$this");
      this.AutoScaleMode = AutoScaleMode.Font;
      this.Controls.Add(this.groupBox1);
      this.Controls.Add(this.tblLayoutPanel);
      this.HideOnClose = true;
      this.KeyPreview = true;
      this.Name = "FormPowerBarGraph";
      this.Load += new EventHandler(this.FormPowerBarGraph_Load);
      this.tblLayoutPanel.ResumeLayout(false);
      this.groupBox1.ResumeLayout(false);
      this.groupBox1.PerformLayout();
      this.ResumeLayout(false);
    }

    #endregion デザイナ
  }
}
