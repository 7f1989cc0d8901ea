/*
 * A WinForms control for editing a report chart's display setting. The two-argument constructor
 * builds the controls and binds the four font-size comboboxes to their own lists. It then copies a
 * DisplayItemSettingChart into radio buttons, checkboxes and comboboxes.
 * GetReportSettingsFromControls writes the controls back into that same object and returns it, so
 * the caller's setting is changed in place. Font sizes come back by unboxing each combobox's
 * SelectedValue as a double, with -1 meaning the automatic entry. The parameterless constructor
 * creates no controls and stores no setting.
 */
using static BRILAVEL.GENNECT.Communication.AutoGenerateBase;
using static BRILAVEL.GENNECT.Communication.AutoGenerateReport;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.Windows.Forms;


namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel
{
  /// <summary>
  /// チャート設定画面
  /// </summary>
  public class ReportSettingGraphPanel : UserControl
  {
    //読込時のオリジナル設定
    DisplayItemSettingChart originalChart = null;
    /// <summary>
    /// Each size combobox gets its own list instance. Binding one list to several comboboxes in the
    /// same BindingContext would share one position, so picking a size in one would move the others
    /// too.
    /// </summary>
    private SizeComboboxList YaxisSizeComboboxList { get; set; }

    private SizeComboboxList YaxisScaleSizeComboboxList { get; set; }
    private SizeComboboxList XaxisSizeComboboxList { get; set; }

    private SizeComboboxList XaxisScaleSizeComboboxList { get; set; }

    #region コンストラクタ
    /// <summary>
    /// コンストラクタ
    /// </summary>
    /// <param name="setting"></param>
    /// <param name="systemType"></param>
    public ReportSettingGraphPanel(DisplayItemSettingChart setting, CallSystemType systemType)
    {
      // Must run first; every later step reads or writes controls that only exist after this call.
      InitializeComponent();
      // Only the reference is kept. GetReportSettingsFromControls overwrites this object's
      // properties and returns it rather than a copy.
      originalChart = setting;

      //040　レポートの対象機種ごとに処理を分けるように修正 start
      //レコーダーの場合、上下限値ラインで表示はできないため、非表示とする
      if (systemType == CallSystemType.Recorder)
      {
        // Only the group is hidden. chkUpperLimit and chkLowerLimit still receive the loaded
        // values and are saved back, so a recorder's stored limit flags pass through unchanged.
        gbxHiLowLimit.Visible = false;
      }
      //040　レポートの対象機種ごとに処理を分けるように修正 end

      InitializeCombobox();
      // Must follow InitializeCombobox. SelectedValue can only find an item once DataSource and
      // ValueMember are set.
      InitializeControl(setting);

      // Hidden after InitializeControl, so the checkbox still holds the loaded flag, which
      // GetReportSettingsFromControls writes back as it was.
      chkUserComment.Visible = false;
    }

    /// <summary>
    /// コンストラクタ
    /// </summary>
    public ReportSettingGraphPanel()
    {
    }
    #endregion

    #region プロパティ
    /// <summary>
    /// 値を各コントロールに適用する
    /// </summary>
    /// <param name="setting"></param>
    private void InitializeControl(DisplayItemSettingChart setting)
    {
      //〇機器表示名称
      if (setting.InstrumentDisplayName == InstrumentDisplayNameType.ModelAndSerial)
      {
        //機種名-シリアルを表示
        rbModelSerial.Checked = true;
      }
      else
      {
        //Instrumentを表示
        rbInstrumentNum.Checked = true;
      }

      // 〇チャンネル表示内容
      if (setting.ChannelDisplayName == ChannelDisplayNameType.DisplayName)
      {
        //表示名
        rbChDisplayName.Checked = true;
      }
      else if (setting.ChannelDisplayName == ChannelDisplayNameType.CHIDName)
      {
        //CHID:機器名
        rbChIDName.Checked = true;
      }
      else
      {
        //CH番号
        rbChNum.Checked = true;
      }

      // A match for each font size below needs the setting's value to equal one list Value: 6
      // through 32, or -1 for the automatic entry.
      chkUserComment.Checked = setting.IsGivePriorityToEditDisplayName;

      //〇軸表示　軸ラベル
      chkYaxisLabel.Checked = setting.IsDisplayVerticalAxisTitle;

      //軸ラベルのコンボボックスに文字サイズの指定がある場合は、指定する
      cbxYaxisLabelSize.SelectedValue = setting.FontSizeVerticalAxisTitle;

      //〇軸目盛　ラベル
      chkYaxisScaleLabel.Checked = setting.IsDisplayVerticalAxisLabel;

      //軸目盛ラベルのコンボボックスに文字サイズの指定がある場合は、指定する
      cbxYaxisScaleLabelSize.SelectedValue = setting.FontSizeVerticalAxisLabel;

      //目盛線
      chkXaxisScaleLine.Checked = setting.IsDisplayVerticalAxisGrid;

      //軸表示　軸ラベル
      chkXaxisLabel.Checked = setting.IsDisplayHorizontalAxisTitle;

      //軸ラベルのコンボボックスに文字サイズの指定がある場合は、指定する
      cbxXaxisLabelSize.SelectedValue = setting.FontSizeHorizontalAxisTitle;

      //軸目盛　ラベル
      chkXaxisScaleLabel.Checked = setting.IsDisplayHorizontalAxisLabel;

      //目盛線
      chkYaxisScaleLine.Checked = setting.IsDisplayHorizontalAxisGrid;

      //目盛ラベルのコンボボックスに文字サイズの指定がある場合は、指定する
      cbxXaxisScaleLabelSize.SelectedValue = setting.FontSizeHorizontalAxisLabel;

      //横軸目盛間隔（コンボボックス）を「経過時間」に設定
      //目盛線
      if (setting.IntervalHorizontalAxis == HorizontalAxisIntervalType.Datetime)
      {
        // Index 1 corresponds to Datetime; GetReportSettingsFromControls uses the same index
        // mapping in reverse.
        cbxXaxisScaleInterval.SelectedIndex = 1;
      }
      else
      {
        // Every value other than Datetime lands on index 0, which saving turns into Elapsed.
        cbxXaxisScaleInterval.SelectedIndex = 0;
      }

      //上限値ラインを表示する
      chkUpperLimit.Checked =  setting.IsDisplayUpperLimit;

      //下限値ラインを表示する
      chkLowerLimit.Checked =  setting.IsDisplayLowerLimit;
    }


    /// <summary>
    /// コンボボックスの初期化処理
    /// </summary>
    private void InitializeCombobox()
    {
      //各サイズ選択用コンボボックスの初期化
      YaxisSizeComboboxList = new SizeComboboxList();
      // Separate instances rather than one shared list, for the binding reason given at the
      // properties above.
      YaxisScaleSizeComboboxList = new SizeComboboxList();
      XaxisSizeComboboxList = new SizeComboboxList();
      XaxisScaleSizeComboboxList = new SizeComboboxList();

      //〇縦軸ラベル文字サイズ
      this.cbxYaxisLabelSize.DataSource = YaxisSizeComboboxList.SizeComboboxItems;
      // "Display" and "Value" are SizeComboboxItem property names given as strings. Renaming those
      // properties breaks the binding without a compile error.
      this.cbxYaxisLabelSize.DisplayMember = "Display";
      this.cbxYaxisLabelSize.ValueMember = "Value";

      //〇縦軸目盛ラベル文字サイズ
      this.cbxYaxisScaleLabelSize.DataSource = YaxisScaleSizeComboboxList.SizeComboboxItems;
      this.cbxYaxisScaleLabelSize.DisplayMember = "Display";
      this.cbxYaxisScaleLabelSize.ValueMember = "Value";

      //〇横軸ラベル文字サイズ
      this.cbxXaxisLabelSize.DataSource = XaxisSizeComboboxList.SizeComboboxItems;
      this.cbxXaxisLabelSize.DisplayMember = "Display";
      this.cbxXaxisLabelSize.ValueMember = "Value";

      //〇横軸目盛ラベル文字サイズ
      this.cbxXaxisScaleLabelSize.DataSource = XaxisScaleSizeComboboxList.SizeComboboxItems;
      this.cbxXaxisScaleLabelSize.DisplayMember = "Display";
      this.cbxXaxisScaleLabelSize.ValueMember = "Value";
    }


    /// <summary>
    ///レポート設定を取得する
    /// </summary>
    /// <returns></returns>
    public DisplayItemSettingChart GetReportSettingsFromControls()
    {
      //読み込んだフォームのデータに上書き
      var setting = originalChart;

      //〇機器表示名称
      if (this.rbModelSerial.Checked == true)
      {
        //機種名-シリアルを選択
        setting.InstrumentDisplayName = InstrumentDisplayNameType.ModelAndSerial;
      }
      else
      {
        //Instrumentを選択
        setting.InstrumentDisplayName = InstrumentDisplayNameType.Instrument;
      }

      // 〇チャンネル表示内容
      if (this.rbChDisplayName.Checked == true)
      {
        //表示名
        setting.ChannelDisplayName = ChannelDisplayNameType.DisplayName;
      }
      else if (this.rbChIDName.Checked == true)
      {
        //CHID:機器名
        setting.ChannelDisplayName = ChannelDisplayNameType.CHIDName;
      }
      else
      {
        //CH番号
        setting.ChannelDisplayName = ChannelDisplayNameType.CHNo;
      }

      // Round-trips the loaded value, since chkUserComment is hidden and its state cannot change
      // in the UI.
      setting.IsGivePriorityToEditDisplayName = this.chkUserComment.Checked;

      //〇軸表示　軸ラベルにチェックを入れた場合
      setting.IsDisplayVerticalAxisTitle = this.chkYaxisLabel.Checked;

      //ラベルのコンボボックスに、文字サイズの選択がある場合は、選択値を反映する
      //とりあえず、ベースのフォームの値で上書き
      setting.FontSizeVerticalAxisTitle = (double)cbxYaxisLabelSize.SelectedValue;


      //〇軸目盛　ラベルにチェックを入れた場合
      setting.IsDisplayVerticalAxisLabel = this.chkYaxisScaleLabel.Checked;

      //ラベルのコンボボックスに、文字サイズの選択がある場合は、選択値を反映する
      //とりあえず、ベースのフォームの値で上書き
      setting.FontSizeVerticalAxisLabel = (double)cbxYaxisScaleLabelSize.SelectedValue;

      //目盛線にチェックを入れた場合
      setting.IsDisplayVerticalAxisGrid =this.chkXaxisScaleLine.Checked;

      //〇横軸表示　ラベルにチェックを入れた場合
      setting.IsDisplayHorizontalAxisTitle = this.chkXaxisLabel.Checked;

      //ラベルのコンボボックスに文字サイズの指定がある場合、続いて選択値を取得する。
      //とりあえず、ベースのフォームの値で上書き
      setting.FontSizeHorizontalAxisTitle = (double)cbxXaxisLabelSize.SelectedValue;


      //〇軸目盛　ラベルにチェックを入れた場合
      setting.IsDisplayHorizontalAxisLabel = this.chkXaxisScaleLabel.Checked;

      //ラベルのコンボボックスに、文字サイズの選択がある場合は、選択値を反映する
      //とりあえず、ベースのフォームの値で上書き
      setting.FontSizeHorizontalAxisLabel = (double)cbxXaxisScaleLabelSize.SelectedValue;

      //目盛線にチェックを入れた場合
      setting.IsDisplayHorizontalAxisGrid =this.chkYaxisScaleLine.Checked;

      //横軸目盛間隔（コンボボックス）を「経過時間」に設定
      if (cbxXaxisScaleInterval.SelectedIndex == 1)
      {
        // Index 1 of the two resource-loaded items.
        setting.IntervalHorizontalAxis = HorizontalAxisIntervalType.Datetime;
      }
      else
      {
        // Index 0, or -1 if nothing is selected, both save as Elapsed.
        setting.IntervalHorizontalAxis = HorizontalAxisIntervalType.Elapsed;
      }

      //上限値ラインを表示する
      setting.IsDisplayUpperLimit = this.chkUpperLimit.Checked;

      //下限値ラインを表示する
      setting.IsDisplayLowerLimit = this.chkLowerLimit.Checked;

      // Word文書チャート画像表示のため、オリジナルが0の値を適用する
      setting.ChannelLetterLimit = 30;
      // Both letter limits are overwritten with fixed values on every call, whatever the loaded
      // setting held.
      setting.UnitLetterLimit = 20;
      // The same instance as originalChart, so repeated calls return one shared object.
      return setting;
    }
    #endregion

    #region イベント
    /// <summary>
    /// 公式に従う
    /// </summary>
    /// <param name="disposing"></param>
    protected override void Dispose(bool disposing)
    {
      // components is never assigned in InitializeComponent, so this branch is skipped. The child
      // controls are released through base.Dispose.
      if (disposing && (this.components != null))
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }
    #endregion

    #region デザイナー生成コード
    private System.ComponentModel.IContainer components = null;
    private System.Windows.Forms.Panel panel1;
    /// <summary>
    /// Hidden by the constructor for recorder systems.
    /// </summary>
    private System.Windows.Forms.GroupBox gbxHiLowLimit;
    private System.Windows.Forms.CheckBox chkUpperLimit;
    private System.Windows.Forms.CheckBox chkLowerLimit;
    private System.Windows.Forms.GroupBox groupBox2;
    private System.Windows.Forms.RadioButton rbChNum;
    /// <summary>
    /// Always hidden after the two-argument constructor; it only carries
    /// IsGivePriorityToEditDisplayName through.
    /// </summary>
    private System.Windows.Forms.CheckBox chkUserComment;
    private System.Windows.Forms.RadioButton rbChIDName;
    private System.Windows.Forms.RadioButton rbChDisplayName;
    private System.Windows.Forms.GroupBox groupBox1;
    private System.Windows.Forms.RadioButton rbInstrumentNum;
    private System.Windows.Forms.RadioButton rbModelSerial;
    private System.Windows.Forms.GroupBox groupBox4;
    /// <summary>
    /// Holds exactly two resource strings; the selected index, not the text, decides
    /// HorizontalAxisIntervalType.
    /// </summary>
    private System.Windows.Forms.ComboBox cbxXaxisScaleInterval;
    private System.Windows.Forms.Label lblXaxisScaleInterval;
    private System.Windows.Forms.Label lblXaxisScaleLine;
    private System.Windows.Forms.CheckBox chkXaxisScaleLine;
    private System.Windows.Forms.GroupBox groupBox21;
    private System.Windows.Forms.ComboBox cbxXaxisScaleLabelSize;
    private System.Windows.Forms.Label lblXaxisScaleLabelSize;
    private System.Windows.Forms.CheckBox chkXaxisScaleLabel;
    private System.Windows.Forms.GroupBox groupBox22;
    private System.Windows.Forms.ComboBox cbxXaxisLabelSize;
    private System.Windows.Forms.Label lblXaxisLabelSize;
    private System.Windows.Forms.CheckBox chkXaxisLabel;
    private System.Windows.Forms.GroupBox groupBox3;
    private System.Windows.Forms.Label lblYaxisScaleLine;
    private System.Windows.Forms.CheckBox chkYaxisScaleLine;
    private System.Windows.Forms.GroupBox groupBox24;
    private System.Windows.Forms.ComboBox cbxYaxisScaleLabelSize;
    private System.Windows.Forms.Label lblYaxisScaleLabelSize;
    private System.Windows.Forms.CheckBox chkYaxisScaleLabel;
    private System.Windows.Forms.GroupBox groupBox25;
    private System.Windows.Forms.ComboBox cbxYaxisLabelSize;
    private System.Windows.Forms.Label lblYaxisLabelSize;
    private System.Windows.Forms.CheckBox chkYaxisLabel;

    /// <summary>
    /// コントロールの生成と配置
    /// </summary>
    private void InitializeComponent()
    {
      System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ReportSettingGraphPanel));
      this.panel1 = new System.Windows.Forms.Panel();
      this.groupBox4 = new System.Windows.Forms.GroupBox();
      this.cbxXaxisScaleInterval = new System.Windows.Forms.ComboBox();
      this.lblXaxisScaleInterval = new System.Windows.Forms.Label();
      this.lblXaxisScaleLine = new System.Windows.Forms.Label();
      this.chkXaxisScaleLine = new System.Windows.Forms.CheckBox();
      this.groupBox21 = new System.Windows.Forms.GroupBox();
      this.cbxXaxisScaleLabelSize = new System.Windows.Forms.ComboBox();
      this.lblXaxisScaleLabelSize = new System.Windows.Forms.Label();
      this.chkXaxisScaleLabel = new System.Windows.Forms.CheckBox();
      this.groupBox22 = new System.Windows.Forms.GroupBox();
      this.cbxXaxisLabelSize = new System.Windows.Forms.ComboBox();
      this.lblXaxisLabelSize = new System.Windows.Forms.Label();
      this.chkXaxisLabel = new System.Windows.Forms.CheckBox();
      this.groupBox3 = new System.Windows.Forms.GroupBox();
      this.lblYaxisScaleLine = new System.Windows.Forms.Label();
      this.chkYaxisScaleLine = new System.Windows.Forms.CheckBox();
      this.groupBox24 = new System.Windows.Forms.GroupBox();
      this.cbxYaxisScaleLabelSize = new System.Windows.Forms.ComboBox();
      this.lblYaxisScaleLabelSize = new System.Windows.Forms.Label();
      this.chkYaxisScaleLabel = new System.Windows.Forms.CheckBox();
      this.groupBox25 = new System.Windows.Forms.GroupBox();
      this.cbxYaxisLabelSize = new System.Windows.Forms.ComboBox();
      this.lblYaxisLabelSize = new System.Windows.Forms.Label();
      this.chkYaxisLabel = new System.Windows.Forms.CheckBox();
      this.gbxHiLowLimit = new System.Windows.Forms.GroupBox();
      this.chkUpperLimit = new System.Windows.Forms.CheckBox();
      this.chkLowerLimit = new System.Windows.Forms.CheckBox();
      this.groupBox2 = new System.Windows.Forms.GroupBox();
      this.rbChNum = new System.Windows.Forms.RadioButton();
      this.chkUserComment = new System.Windows.Forms.CheckBox();
      this.rbChIDName = new System.Windows.Forms.RadioButton();
      this.rbChDisplayName = new System.Windows.Forms.RadioButton();
      this.groupBox1 = new System.Windows.Forms.GroupBox();
      this.rbInstrumentNum = new System.Windows.Forms.RadioButton();
      this.rbModelSerial = new System.Windows.Forms.RadioButton();
      this.panel1.SuspendLayout();
      this.groupBox4.SuspendLayout();
      this.groupBox21.SuspendLayout();
      this.groupBox22.SuspendLayout();
      this.groupBox3.SuspendLayout();
      this.groupBox24.SuspendLayout();
      this.groupBox25.SuspendLayout();
      this.gbxHiLowLimit.SuspendLayout();
      this.groupBox2.SuspendLayout();
      this.groupBox1.SuspendLayout();
      this.SuspendLayout();
      //
      // panel1
      //
      resources.ApplyResources(this.panel1, "panel1");
      this.panel1.Controls.Add(this.groupBox4);
      this.panel1.Controls.Add(this.groupBox3);
      this.panel1.Controls.Add(this.gbxHiLowLimit);
      this.panel1.Controls.Add(this.groupBox2);
      this.panel1.Controls.Add(this.groupBox1);
      this.panel1.Name = "panel1";
      //
      // groupBox4
      //
      this.groupBox4.Controls.Add(this.cbxXaxisScaleInterval);
      this.groupBox4.Controls.Add(this.lblXaxisScaleInterval);
      this.groupBox4.Controls.Add(this.lblXaxisScaleLine);
      this.groupBox4.Controls.Add(this.chkXaxisScaleLine);
      this.groupBox4.Controls.Add(this.groupBox21);
      this.groupBox4.Controls.Add(this.groupBox22);
      resources.ApplyResources(this.groupBox4, "groupBox4");
      this.groupBox4.Name = "groupBox4";
      this.groupBox4.TabStop = false;
      //
      // cbxXaxisScaleInterval
      //
      this.cbxXaxisScaleInterval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      this.cbxXaxisScaleInterval.FormattingEnabled = true;
      this.cbxXaxisScaleInterval.Items.AddRange(new object[] {
        resources.GetString("cbxXaxisScaleInterval.Items"),
        resources.GetString("cbxXaxisScaleInterval.Items1")});
      resources.ApplyResources(this.cbxXaxisScaleInterval, "cbxXaxisScaleInterval");
      this.cbxXaxisScaleInterval.Name = "cbxXaxisScaleInterval";
      //
      // lblXaxisScaleInterval
      //
      resources.ApplyResources(this.lblXaxisScaleInterval, "lblXaxisScaleInterval");
      this.lblXaxisScaleInterval.Name = "lblXaxisScaleInterval";
      //
      // lblXaxisScaleLine
      //
      resources.ApplyResources(this.lblXaxisScaleLine, "lblXaxisScaleLine");
      this.lblXaxisScaleLine.Name = "lblXaxisScaleLine";
      //
      // chkXaxisScaleLine
      //
      resources.ApplyResources(this.chkXaxisScaleLine, "chkXaxisScaleLine");
      this.chkXaxisScaleLine.Checked = true;
      this.chkXaxisScaleLine.CheckState = System.Windows.Forms.CheckState.Checked;
      this.chkXaxisScaleLine.Name = "chkXaxisScaleLine";
      this.chkXaxisScaleLine.UseVisualStyleBackColor = true;
      //
      // groupBox21
      //
      this.groupBox21.Controls.Add(this.cbxXaxisScaleLabelSize);
      this.groupBox21.Controls.Add(this.lblXaxisScaleLabelSize);
      this.groupBox21.Controls.Add(this.chkXaxisScaleLabel);
      resources.ApplyResources(this.groupBox21, "groupBox21");
      this.groupBox21.Name = "groupBox21";
      this.groupBox21.TabStop = false;
      //
      // cbxXaxisScaleLabelSize
      //
      this.cbxXaxisScaleLabelSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      this.cbxXaxisScaleLabelSize.FormattingEnabled = true;
      resources.ApplyResources(this.cbxXaxisScaleLabelSize, "cbxXaxisScaleLabelSize");
      this.cbxXaxisScaleLabelSize.Name = "cbxXaxisScaleLabelSize";
      //
      // lblXaxisScaleLabelSize
      //
      resources.ApplyResources(this.lblXaxisScaleLabelSize, "lblXaxisScaleLabelSize");
      this.lblXaxisScaleLabelSize.Name = "lblXaxisScaleLabelSize";
      //
      // chkXaxisScaleLabel
      //
      resources.ApplyResources(this.chkXaxisScaleLabel, "chkXaxisScaleLabel");
      this.chkXaxisScaleLabel.Checked = true;
      this.chkXaxisScaleLabel.CheckState = System.Windows.Forms.CheckState.Checked;
      this.chkXaxisScaleLabel.Name = "chkXaxisScaleLabel";
      this.chkXaxisScaleLabel.UseVisualStyleBackColor = true;
      //
      // groupBox22
      //
      this.groupBox22.Controls.Add(this.cbxXaxisLabelSize);
      this.groupBox22.Controls.Add(this.lblXaxisLabelSize);
      this.groupBox22.Controls.Add(this.chkXaxisLabel);
      resources.ApplyResources(this.groupBox22, "groupBox22");
      this.groupBox22.Name = "groupBox22";
      this.groupBox22.TabStop = false;
      //
      // cbxXaxisLabelSize
      //
      this.cbxXaxisLabelSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      this.cbxXaxisLabelSize.FormattingEnabled = true;
      resources.ApplyResources(this.cbxXaxisLabelSize, "cbxXaxisLabelSize");
      this.cbxXaxisLabelSize.Name = "cbxXaxisLabelSize";
      //
      // lblXaxisLabelSize
      //
      resources.ApplyResources(this.lblXaxisLabelSize, "lblXaxisLabelSize");
      this.lblXaxisLabelSize.Name = "lblXaxisLabelSize";
      //
      // chkXaxisLabel
      //
      resources.ApplyResources(this.chkXaxisLabel, "chkXaxisLabel");
      this.chkXaxisLabel.Name = "chkXaxisLabel";
      this.chkXaxisLabel.UseVisualStyleBackColor = true;
      //
      // groupBox3
      //
      this.groupBox3.Controls.Add(this.lblYaxisScaleLine);
      this.groupBox3.Controls.Add(this.chkYaxisScaleLine);
      this.groupBox3.Controls.Add(this.groupBox24);
      this.groupBox3.Controls.Add(this.groupBox25);
      resources.ApplyResources(this.groupBox3, "groupBox3");
      this.groupBox3.Name = "groupBox3";
      this.groupBox3.TabStop = false;
      //
      // lblYaxisScaleLine
      //
      resources.ApplyResources(this.lblYaxisScaleLine, "lblYaxisScaleLine");
      this.lblYaxisScaleLine.Name = "lblYaxisScaleLine";
      //
      // chkYaxisScaleLine
      //
      resources.ApplyResources(this.chkYaxisScaleLine, "chkYaxisScaleLine");
      this.chkYaxisScaleLine.Checked = true;
      this.chkYaxisScaleLine.CheckState = System.Windows.Forms.CheckState.Checked;
      this.chkYaxisScaleLine.Name = "chkYaxisScaleLine";
      this.chkYaxisScaleLine.UseVisualStyleBackColor = true;
      //
      // groupBox24
      //
      this.groupBox24.Controls.Add(this.cbxYaxisScaleLabelSize);
      this.groupBox24.Controls.Add(this.lblYaxisScaleLabelSize);
      this.groupBox24.Controls.Add(this.chkYaxisScaleLabel);
      resources.ApplyResources(this.groupBox24, "groupBox24");
      this.groupBox24.Name = "groupBox24";
      this.groupBox24.TabStop = false;
      //
      // cbxYaxisScaleLabelSize
      //
      this.cbxYaxisScaleLabelSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      this.cbxYaxisScaleLabelSize.FormattingEnabled = true;
      resources.ApplyResources(this.cbxYaxisScaleLabelSize, "cbxYaxisScaleLabelSize");
      this.cbxYaxisScaleLabelSize.Name = "cbxYaxisScaleLabelSize";
      //
      // lblYaxisScaleLabelSize
      //
      resources.ApplyResources(this.lblYaxisScaleLabelSize, "lblYaxisScaleLabelSize");
      this.lblYaxisScaleLabelSize.Name = "lblYaxisScaleLabelSize";
      //
      // chkYaxisScaleLabel
      //
      resources.ApplyResources(this.chkYaxisScaleLabel, "chkYaxisScaleLabel");
      this.chkYaxisScaleLabel.Checked = true;
      this.chkYaxisScaleLabel.CheckState = System.Windows.Forms.CheckState.Checked;
      this.chkYaxisScaleLabel.Name = "chkYaxisScaleLabel";
      this.chkYaxisScaleLabel.UseVisualStyleBackColor = true;
      //
      // groupBox25
      //
      this.groupBox25.Controls.Add(this.cbxYaxisLabelSize);
      this.groupBox25.Controls.Add(this.lblYaxisLabelSize);
      this.groupBox25.Controls.Add(this.chkYaxisLabel);
      resources.ApplyResources(this.groupBox25, "groupBox25");
      this.groupBox25.Name = "groupBox25";
      this.groupBox25.TabStop = false;
      //
      // cbxYaxisLabelSize
      //
      this.cbxYaxisLabelSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      this.cbxYaxisLabelSize.FormattingEnabled = true;
      resources.ApplyResources(this.cbxYaxisLabelSize, "cbxYaxisLabelSize");
      this.cbxYaxisLabelSize.Name = "cbxYaxisLabelSize";
      //
      // lblYaxisLabelSize
      //
      resources.ApplyResources(this.lblYaxisLabelSize, "lblYaxisLabelSize");
      this.lblYaxisLabelSize.Name = "lblYaxisLabelSize";
      //
      // chkYaxisLabel
      //
      resources.ApplyResources(this.chkYaxisLabel, "chkYaxisLabel");
      this.chkYaxisLabel.Checked = true;
      this.chkYaxisLabel.CheckState = System.Windows.Forms.CheckState.Checked;
      this.chkYaxisLabel.Name = "chkYaxisLabel";
      this.chkYaxisLabel.UseVisualStyleBackColor = true;
      //
      // gbxHiLowLimit
      //
      this.gbxHiLowLimit.Controls.Add(this.chkUpperLimit);
      this.gbxHiLowLimit.Controls.Add(this.chkLowerLimit);
      resources.ApplyResources(this.gbxHiLowLimit, "gbxHiLowLimit");
      this.gbxHiLowLimit.Name = "gbxHiLowLimit";
      this.gbxHiLowLimit.TabStop = false;
      //
      // chkUpperLimit
      //
      resources.ApplyResources(this.chkUpperLimit, "chkUpperLimit");
      this.chkUpperLimit.Checked = true;
      this.chkUpperLimit.CheckState = System.Windows.Forms.CheckState.Checked;
      this.chkUpperLimit.Name = "chkUpperLimit";
      this.chkUpperLimit.UseVisualStyleBackColor = true;
      //
      // chkLowerLimit
      //
      resources.ApplyResources(this.chkLowerLimit, "chkLowerLimit");
      this.chkLowerLimit.Checked = true;
      this.chkLowerLimit.CheckState = System.Windows.Forms.CheckState.Checked;
      this.chkLowerLimit.Name = "chkLowerLimit";
      this.chkLowerLimit.UseVisualStyleBackColor = true;
      //
      // groupBox2
      //
      this.groupBox2.Controls.Add(this.rbChNum);
      this.groupBox2.Controls.Add(this.chkUserComment);
      this.groupBox2.Controls.Add(this.rbChIDName);
      this.groupBox2.Controls.Add(this.rbChDisplayName);
      resources.ApplyResources(this.groupBox2, "groupBox2");
      this.groupBox2.Name = "groupBox2";
      this.groupBox2.TabStop = false;
      //
      // rbChNum
      //
      resources.ApplyResources(this.rbChNum, "rbChNum");
      this.rbChNum.Name = "rbChNum";
      this.rbChNum.TabStop = true;
      this.rbChNum.UseVisualStyleBackColor = true;
      //
      // chkUserComment
      //
      resources.ApplyResources(this.chkUserComment, "chkUserComment");
      this.chkUserComment.Checked = true;
      this.chkUserComment.CheckState = System.Windows.Forms.CheckState.Checked;
      this.chkUserComment.Name = "chkUserComment";
      this.chkUserComment.UseVisualStyleBackColor = true;
      //
      // rbChIDName
      //
      resources.ApplyResources(this.rbChIDName, "rbChIDName");
      this.rbChIDName.Checked = true;
      this.rbChIDName.Name = "rbChIDName";
      this.rbChIDName.TabStop = true;
      this.rbChIDName.UseVisualStyleBackColor = true;
      //
      // rbChDisplayName
      //
      resources.ApplyResources(this.rbChDisplayName, "rbChDisplayName");
      this.rbChDisplayName.Name = "rbChDisplayName";
      this.rbChDisplayName.UseVisualStyleBackColor = true;
      //
      // groupBox1
      //
      this.groupBox1.Controls.Add(this.rbInstrumentNum);
      this.groupBox1.Controls.Add(this.rbModelSerial);
      resources.ApplyResources(this.groupBox1, "groupBox1");
      this.groupBox1.Name = "groupBox1";
      this.groupBox1.TabStop = false;
      //
      // rbInstrumentNum
      //
      resources.ApplyResources(this.rbInstrumentNum, "rbInstrumentNum");
      this.rbInstrumentNum.Name = "rbInstrumentNum";
      this.rbInstrumentNum.UseVisualStyleBackColor = true;
      //
      // rbModelSerial
      //
      resources.ApplyResources(this.rbModelSerial, "rbModelSerial");
      this.rbModelSerial.Checked = true;
      this.rbModelSerial.Name = "rbModelSerial";
      this.rbModelSerial.TabStop = true;
      this.rbModelSerial.UseVisualStyleBackColor = true;
      //
      // ReportSettingGraphPanel
      //
      resources.ApplyResources(this, "$this");
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.Controls.Add(this.panel1);
      this.Name = "ReportSettingGraphPanel";
      this.panel1.ResumeLayout(false);
      this.groupBox4.ResumeLayout(false);
      this.groupBox4.PerformLayout();
      this.groupBox21.ResumeLayout(false);
      this.groupBox21.PerformLayout();
      this.groupBox22.ResumeLayout(false);
      this.groupBox22.PerformLayout();
      this.groupBox3.ResumeLayout(false);
      this.groupBox3.PerformLayout();
      this.groupBox24.ResumeLayout(false);
      this.groupBox24.PerformLayout();
      this.groupBox25.ResumeLayout(false);
      this.groupBox25.PerformLayout();
      this.gbxHiLowLimit.ResumeLayout(false);
      this.gbxHiLowLimit.PerformLayout();
      this.groupBox2.ResumeLayout(false);
      this.groupBox2.PerformLayout();
      this.groupBox1.ResumeLayout(false);
      this.groupBox1.PerformLayout();
      this.ResumeLayout(false);
    }
    #endregion
  }

  /// <summary>
  /// ゲンネット測定アプリで使用する文字サイズ（単独）を保持するクラス
  /// </summary>
  public class SizeComboboxItem
  {
    /// <summary>
    /// Text shown in the dropdown, bound by the name "Display".
    /// </summary>
    public string Display { get; set; }

    /// <summary>
    /// Font size returned as SelectedValue; -1 marks the automatic entry.
    /// </summary>
    public double Value { get; set; }

    public SizeComboboxItem(string display, double value)
    {
      this.Display = display;
      this.Value = value;
    }
  }
  

  /// <summary>
  /// ゲンネット測定アプリで使用する文字サイズ（リスト）を保持するクラス
  /// </summary>
  public class SizeComboboxList
  {
    /// <summary>
    /// Holds 28 items: 27 sizes from 6 to 32, then the automatic entry.
    /// </summary>
    public List<SizeComboboxItem> SizeComboboxItems { get; set; }

    public SizeComboboxList()
    {
      // A fresh list per instance, so each combobox binds to its own items.
      SizeComboboxItems = new List<SizeComboboxItem>();

      //6～32のフォントサイズを作成する
      for (var count = 6; count <= 32; count++)
      {
        // Text and value carry the same number, for example "12" with 12.0.
        SizeComboboxItems.Add(new SizeComboboxItem($"{count}", count));
      }

      // The automatic entry comes last; its text is read from resources and its value -1 is stored
      // in the setting as is.
      SizeComboboxItems.Add(new SizeComboboxItem(One.Gui.Winforms.Properties.Resources.Txt_Auto, -1));
    }
  }
}
