/*
 * Edits sixteen calculation-formula rows, Z1 to Z16, each with a comment, unit, formula text, an
 * on/off flag, and upper and lower limits. It reads and writes them as tab-separated records in
 * the shared channel setting object, and it imports and exports a TSV file that also carries
 * sixteen constants a to p and ninety-nine channel rows C01 to C99. The constructors build
 * parallel control lists indexed by row number minus one, and every other method relies on that
 * order. Load then fills the rows from the setting and colours each formula by a syntax check.
 * bLimitEnable decides which of the two stored flags the row checkbox shows and whether the limits
 * are editable; the other flag and the limits are kept in private state so that saving writes them
 * back unchanged.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.IO;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.Common.Setting;
using MonitoringLibrary.Properties;

namespace MonitoringLibrary.XViews
{
    public partial class FormulaSettingFrm : Form
    {
        /// <summary>
        /// The control lists declared here are filled by AccessListSetting in row order, so index i
        /// in every one of them belongs to row Z(i+1). Reordering an Add there would pair one row's
        /// controls with another row's data in every load, save and validation path.
        /// </summary>
        private List<TextBox> listTextBoxComment;
        private List<TextBox> listTextBoxUnit;
        private List<Label> listLabelFormula;
        private List<CheckBox> listCheckBoxValid;
        private List<TextBox> listTextBoxUpper;
        private List<TextBox> listTextBoxLower;
        private List<Label> listLabelUpper;
        private List<Label> listLabelLower;
        /// <summary>
        /// Raw upper-limit text for each row, stored by SetFormulaText from column 6. When limits
        /// are disabled, GetFormulaTextForOutput writes this string back instead of the text box,
        /// so the stored limit passes through unchanged.
        /// </summary>
        private List<string> listUpperLimit;
        /// <summary>
        /// Raw lower-limit text for each row from column 7, with the same pass-through role as
        /// listUpperLimit when limits are disabled.
        /// </summary>
        private List<string> listLowerLimit;
        /// <summary>
        /// Name of the control the context menu was last opened over, set by
        /// contextMenuStrip1_Opening. The menu actions compare it with the formula label names; an
        /// empty string means there is no target.
        /// </summary>
        protected string strItemDispedMenu;

        /// <summary>
        /// Channel dictionary handed to every formula editor dialog. It is null when the
        /// parameterless constructor is used, and only the second constructor assigns it.
        /// </summary>
        private Dictionary<string, List<ChannelInfo>> mSelectedChannels;

        /// <summary>
        /// Logging flag (column 4) for each row as loaded. In limit mode the checkbox shows the
        /// dashboard flag, so this array is the only place the logging value survives until it is
        /// saved.
        /// </summary>
        private bool[] bCheckForLogging = new bool[16];
        /// <summary>
        /// Dashboard flag (column 5) for each row. It is written out only in logging mode, where
        /// the checkbox is bound to logging instead.
        /// </summary>
        private bool[] bCheckForDashboard = new bool[16];

        /// <summary>
        /// 編集結果取得用プロパティ
        /// </summary>
        public Dictionary<string, List<ChannelInfo>> SelectedChannels
        {
            // Returns the same dictionary reference the second constructor received; this form
            // never assigns a different one.
            get { return mSelectedChannels; }
        }

        /// <summary>
        /// Constant names in index order. CheckConstantName and GetConstantTextForOutput use
        /// position i for constant i, so "c" is index 2, and the matching is case-sensitive.
        /// </summary>
        private List<string> listStrConstName = new List<string> { "a", "b", "c", "d", "e", "f", "g", "h", "i", "j", "k", "l", "m", "n", "o", "p" };//定数名リスト

        /// <summary>
        /// 上下限値の編集許可判別フラグ
        /// </summary>
        private bool bLimitEnable = true;

        /// <summary>
        /// 計算式、上下限値設定画面の初期化処理
        /// </summary>
        public FormulaSettingFrm()
        {
            // InitializeComponent has to run before AccessListSetting, because the lists capture
            // the designer-created controls by reference.
            InitializeComponent();

            // With this constructor, bLimitEnable keeps its default of true and mSelectedChannels
            // stays null.
            AccessListSetting();
        }

        /// <summary>
        /// Passing bLimit as false switches the form to logging mode. The limit boxes become
        /// read-only, the loaded limits are carried through unchanged, and the row checkboxes edit
        /// the logging flag instead of the dashboard flag.
        /// </summary>
        public FormulaSettingFrm(Dictionary<string, List<ChannelInfo>> dicChannel, bool bLimit = true)
        {
            InitializeComponent();

            // The caller's dictionary is kept by reference and handed to each editor dialog.
            mSelectedChannels = dicChannel;

            AccessListSetting();

            // Load reads this flag only when the form is first shown, so assigning it after the
            // lists are built still takes effect there.
            bLimitEnable = bLimit;
        }

        /// <summary>
        /// Opens the advanced editor modally, seeded with the label's current text and a row name
        /// such as "Z4". Only an OK result replaces the label text, and only then is the syntax
        /// check re-run, which recolours the label and resets its tooltip. Cancelling leaves the
        /// row exactly as it was. The label text is the stored formula itself, so what the editor
        /// returns is what the save path writes to column 3.
        /// </summary>
        private void UpdateLavelFormula(Label label,string strFormulaName)
        {
            //計算式設定のボタンを押されたら、下記変数を使って、計算式ボタンのラベルを更新して,
            //計算式の文章を表示する
            FormulaSettingAdvancedFrm Advance_Wnd = new FormulaSettingAdvancedFrm(mSelectedChannels);

            //一番初期の文章設定
            Advance_Wnd.SetFormulaText(label.Text);
            Advance_Wnd.SetFomulaName(strFormulaName);
            //ダイアログ表示
            if (Advance_Wnd.ShowDialog() == DialogResult.OK)
            {
                //文章取得
                string strFormula = Advance_Wnd.GetFormulaText();
                //ボタンに表示文字を変更
                label.Text = strFormula;
                // The check runs straight after the change so that colour and tooltip match the
                // new text without waiting for a reload.
                CheckFormulaStringLabel(label);
            }
        }

        /// <summary>
        /// The steps run in a fixed order. Rows are filled from the setting first, then the limit
        /// controls are disabled if needed, and finally every label is syntax-checked so that its
        /// colour reflects the text just loaded rather than the designer default.
        /// </summary>
        private void FormulaSettngFrm_Load(object sender, EventArgs e)
        {
            //値の設定
            LoadFormulaDataForTSV();

            // Shows the default caption in the file-name area; LoadInterChannelCalculation later
            // replaces it with an imported path.
            labelFileName.Text = Resources.Msg_Formula_FileArea_Def;

            // Clears any stale context-menu target so the menu actions do nothing until the menu
            // is actually opened over a control.
            strItemDispedMenu = string.Empty;

            // In logging mode the limit boxes and their captions are disabled. SetFormulaText also
            // skips filling these boxes in this mode, so the stored limits live only in
            // listUpperLimit and listLowerLimit.
            if (!bLimitEnable)
            {
                for (int i = 0; i < listTextBoxUpper.Count; i++)
                {
                    TextBox textBoxInfo = listTextBoxUpper[i];
                    textBoxInfo.Enabled = false;
                }

                foreach (TextBox textBoxInfo in listTextBoxLower)
                {
                    textBoxInfo.Enabled = false;
                }

                foreach(Label label in listLabelUpper)
                {
                    label.Enabled = false;
                }

                foreach (Label label in listLabelLower)
                {
                    label.Enabled = false;
                }
            }

            // CheckFormulaString takes 1-based row numbers, hence i + 1. After this loop each
            // label is red or black with a matching tooltip.
            for (int i = 0; i < 16; i++)
            {
                CheckFormulaString(i + 1);
            }
        }

        /// <summary>
        /// The row 1 handler casts the event arguments to MouseEventArgs and opens the editor only
        /// for a left click. The handlers for rows 2 to 16 open it for any click.
        /// </summary>
        private void label_formula01_Click(object sender, EventArgs e)
        {
            if (((MouseEventArgs)e).Button == MouseButtons.Left)
            {
                UpdateLavelFormula(label_formula01, "Z1");
            }
        }

        /// <summary>
        /// Each handler pairs its own label with the matching row name, for example label_formula02
        /// with "Z2". The name is passed to the editor alongside the label text.
        /// </summary>
        private void label_formula02_Click(object sender, EventArgs e)
        {
            UpdateLavelFormula(label_formula02, "Z2");
        }

        private void label_formula03_Click(object sender, EventArgs e)
        {
            UpdateLavelFormula(label_formula03, "Z3");
        }

        private void label_formula04_Click(object sender, EventArgs e)
        {
            UpdateLavelFormula(label_formula04, "Z4");
        }

        private void label_formula05_Click(object sender, EventArgs e)
        {
            UpdateLavelFormula(label_formula05, "Z5");
        }

        private void label_formula06_Click(object sender, EventArgs e)
        {
            UpdateLavelFormula(label_formula06, "Z6");
        }

        private void label_formula07_Click(object sender, EventArgs e)
        {
            UpdateLavelFormula(label_formula07, "Z7");
        }

        private void label_formula08_Click(object sender, EventArgs e)
        {
            UpdateLavelFormula(label_formula08, "Z8");
        }

        private void label_formula09_Click(object sender, EventArgs e)
        {
            UpdateLavelFormula(label_formula09, "Z9");
        }

        private void label_formula10_Click(object sender, EventArgs e)
        {
            UpdateLavelFormula(label_formula10, "Z10");
        }

        private void label_formula11_Click(object sender, EventArgs e)
        {
            UpdateLavelFormula(label_formula11, "Z11");
        }

        private void label_formula12_Click(object sender, EventArgs e)
        {
            UpdateLavelFormula(label_formula12, "Z12");
        }

        private void label_formula13_Click(object sender, EventArgs e)
        {
            UpdateLavelFormula(label_formula13, "Z13");
        }

        private void label_formula14_Click(object sender, EventArgs e)
        {
            UpdateLavelFormula(label_formula14, "Z14");
        }

        private void label_formula15_Click(object sender, EventArgs e)
        {
            UpdateLavelFormula(label_formula15, "Z15");
        }

        private void label_formula16_Click(object sender, EventArgs e)
        {
            UpdateLavelFormula(label_formula16, "Z16");
        }

        /// <summary>
        /// 計算式設定TSVからフォーム表示内容読込
        /// </summary>
        private void LoadFormulaDataForTSV()
        {
            // Starting with sixteen empty strings covers the case where no setting can be loaded.
            // An empty string splits to one empty field, fails the Zn test and leaves that row at
            // its designer defaults.
            List<string> listStrFormula = new List<string>();

            for (int i = 0; i < 16; i++)
            {
                listStrFormula.Add("");
            }

            // Each FormulaNN value is one tab-separated record in the layout
            // GetFormulaTextForOutput produces: Zn, comment, unit, formula, logging, dashboard,
            // upper, lower.
            GennectOneCommonAppChannelSetting setting = GennectOneCommonAppChannelSetting.LoadSetting();
            if (setting != null)
            {
                listStrFormula[0] = setting.Formula01;
                listStrFormula[1] = setting.Formula02;
                listStrFormula[2] = setting.Formula03;
                listStrFormula[3] = setting.Formula04;
                listStrFormula[4] = setting.Formula05;
                listStrFormula[5] = setting.Formula06;
                listStrFormula[6] = setting.Formula07;
                listStrFormula[7] = setting.Formula08;
                listStrFormula[8] = setting.Formula09;
                listStrFormula[9] = setting.Formula10;
                listStrFormula[10] = setting.Formula11;
                listStrFormula[11] = setting.Formula12;
                listStrFormula[12] = setting.Formula13;
                listStrFormula[13] = setting.Formula14;
                listStrFormula[14] = setting.Formula15;
                listStrFormula[15] = setting.Formula16;
            }

            // The row that gets filled comes from the record's own first field, not from nLine, so
            // a record beginning "Z5" fills row 5 even when it is stored in Formula03. For
            // example, "Z2\tTemp\tdegC\tC01*a\tON\tOFF\t100\t-10" sets row 2's comment to Temp,
            // unit to degC and formula to C01*a, with logging ON, dashboard OFF and limits 100 and
            // -10.
            for (int nLine = 0; nLine < 16; nLine++)
            {
                //1行をタブで分解して、さらにデータ数で条件分け解析する
                string[] strData = listStrFormula[nLine].Split('\t');
                int nFormulaNum = 0;
                bool bLoadFormulaFlag = false;

                //各行の要素数を確認。１以下なら、何も解析せず次行読み込みへ
                //タブ区切りなので、要素数が計算式情報要素個数以上となっていたら、それ以上要素はないので、無視
                for (int nElement = 0; nElement < 8; nElement++)
                {
                    // A short record stops here, so a record with only three fields leaves columns
                    // 3 to 7 of that row as they were. Fields beyond the eighth are never read
                    // because the loop ends at 8.
                    if (strData.Length <= nElement)
                    {
                        break;
                    }

                    //要素数0なら, 計算式Noかチェック, 失敗したら、無視して、次行読込へ, 成功したら、データ格納を行う共通ルートへ
                    if (nElement == 0)
                    {
                        // The match is exact and case-sensitive after trimming. A first field such
                        // as "z2", "Z02" or "Z17" gives 0 and abandons the whole record.
                        nFormulaNum = GetFormulaNumForString(strData[0]);
                        if (nFormulaNum <= 0 || nFormulaNum > 16)
                        {
                            bLoadFormulaFlag = false;
                            break;
                        }

                        bLoadFormulaFlag = true;
                    }
                    else if (bLoadFormulaFlag)
                    {
                        //文字入力・チェックボックス状態は10,11,12正常だったら入力, エラーだったら無視され、デフォルト状態に。
                        //上下限値20, 21, 22 正常だったら、入力, エラー(実数変換エラーの場合)はデフォルト値のままの状態
                        SetFormulaText(nFormulaNum, nElement, strData[nElement]);
                    }
                }
            }
        }

        /// <summary>
        /// 計算式設定TSVへ現在の設定内容を保存
        /// </summary>
        private void SaveFormulaDataToTSV()
        {
            // The setting is loaded afresh and only the sixteen Formula fields are assigned, so
            // every other field keeps what LoadSetting returned when SaveSetting runs. If
            // LoadSetting gives null, nothing is written and no message is shown.
            GennectOneCommonAppChannelSetting setting = GennectOneCommonAppChannelSetting.LoadSetting();
            if (setting != null)
            {
                setting.Formula01 = GetFormulaTextForOutput(1);
                setting.Formula02 = GetFormulaTextForOutput(2);
                setting.Formula03 = GetFormulaTextForOutput(3);
                setting.Formula04 = GetFormulaTextForOutput(4);
                setting.Formula05 = GetFormulaTextForOutput(5);
                setting.Formula06 = GetFormulaTextForOutput(6);
                setting.Formula07 = GetFormulaTextForOutput(7);
                setting.Formula08 = GetFormulaTextForOutput(8);
                setting.Formula09 = GetFormulaTextForOutput(9);
                setting.Formula10 = GetFormulaTextForOutput(10);
                setting.Formula11 = GetFormulaTextForOutput(11);
                setting.Formula12 = GetFormulaTextForOutput(12);
                setting.Formula13 = GetFormulaTextForOutput(13);
                setting.Formula14 = GetFormulaTextForOutput(14);
                setting.Formula15 = GetFormulaTextForOutput(15);
                setting.Formula16 = GetFormulaTextForOutput(16);

                setting.SaveSetting();
            }
        }

        /// <summary>
        /// フォームの計算式設定内容をTSV出力用のテキストとして取得する
        /// </summary>
        /// <param name="nNum">設定内容NO</param>
        public string GetFormulaTextForOutput(int nNum)
        {
            //TSVフォーマット
            //Z[n]	計算式コメント	単位	計算式	ロギング設定	ダッシュボード連携設定	上限値	下限値

            string strFormulaText = string.Empty;

            // Row numbers are 1-based; 0, negative numbers and anything above 16 produce an empty
            // string. SaveInterChannelCalculation then writes an empty line, and
            // SaveFormulaDataToTSV an empty field.
            if (nNum <= 0 || nNum > 16)
            {
                return strFormulaText;
            }

            try
            {
                int nDataNum = nNum - 1;
                // Example: row 3 in limit mode with comment "Flow", unit "L", formula "C01+C02",
                // held logging ON, the checkbox cleared and limits 50 and 0 produces
                // "Z3\tFlow\tL\tC01+C02\tON\tOFF\t50\t0". That is eight fields with no trailing
                // tab.
                strFormulaText = string.Format("Z{0}\t", nNum);//0
                strFormulaText += listTextBoxComment[nDataNum].Text + "\t";//1
                strFormulaText += listTextBoxUnit[nDataNum].Text + "\t";//2
                strFormulaText += listLabelFormula[nDataNum].Text + "\t";//3
                // Column 4 is logging and column 5 is dashboard in both modes. In limit mode the
                // checkbox is the dashboard flag, so column 4 comes from the held logging flag. In
                // logging mode the checkbox fills column 4 and the held dashboard flag fills
                // column 5.
                if (bLimitEnable)
                {
                    strFormulaText += ConvertCheckStateToString(bCheckForLogging[nDataNum]) + "\t";
                    strFormulaText += GetStringForCheckBoxState(nDataNum) + "\t";
                }
                else
                {
                    strFormulaText += GetStringForCheckBoxState(nDataNum) + "\t";
                    strFormulaText += ConvertCheckStateToString(bCheckForDashboard[nDataNum]) + "\t";
                }

                // In logging mode the limits are the strings captured at load time, so the
                // disabled boxes never overwrite them. In limit mode the boxes are written as they
                // stand, which is why buttonOK_Click validates them first.
                if (bLimitEnable)
                {
                    strFormulaText += listTextBoxUpper[nDataNum].Text + "\t";//6
                    strFormulaText += listTextBoxLower[nDataNum].Text;//7
                }
                else
                {
                    strFormulaText += listUpperLimit[nDataNum] + "\t";//6
                    strFormulaText += listLowerLimit[nDataNum];//7
                }
            }
            catch
            {
                // Any exception while reading the controls turns the whole record into an empty
                // string rather than a partial one.
                strFormulaText = string.Empty;
                return strFormulaText;
            }

            return strFormulaText;
        }

        /// <summary>
        /// Returns 1 to 16 for an exact match after trimming surrounding white space, and 0
        /// otherwise. For example, " Z7 " gives 7, while "z7", "Z07" and "Z17" give 0; callers
        /// treat 0 as "not a formula tag".
        /// </summary>
        private int GetFormulaNumForString(string strFormulaNum)
        {
            int nFormulaNum = 0;

            string strName = strFormulaNum.Trim();
            string[] strComp = { "Z1", "Z2", "Z3", "Z4", "Z5", "Z6", "Z7", "Z8", "Z9", "Z10", "Z11", "Z12", "Z13", "Z14", "Z15", "Z16" };

            for (int i = 0; i < 16; i++)
            {
                if (strName.Equals(strComp[i]))
                {
                    nFormulaNum = i + 1;
                    break;
                }
            }

            return nFormulaNum;
        }

        /// <summary>
        /// Applies one TSV column to the row nNum, which is 1-based. Column 1 is the comment, 2 the
        /// unit, 3 the formula label, 4 the logging flag, 5 the dashboard flag, 6 the upper limit
        /// and 7 the lower limit; column 0 and anything above 7 are ignored. This method does not
        /// run the syntax check, so after changing column 3 the caller must call
        /// CheckFormulaString.
        /// </summary>
        public void SetFormulaText(int nNum, int nItem, string strText)
        {

            if (nNum <= 0 || nNum > 16)
            {
                return;
            }

            int nTop = nNum - 1;
            switch (nItem)
            {
                case 1:
                    listTextBoxComment[nTop].Text = strText;
                    break;
                case 2:
                    listTextBoxUnit[nTop].Text = strText;
                    break;
                case 3:
                    listLabelFormula[nTop].Text = strText;
                    break;
                // Columns 4 and 5 go through SetCheckBoxStateByString, which updates the held flag
                // in every case and the checkbox only when that column is bound to it in the
                // current mode.
                case 4:
                    SetCheckBoxStateByString(nTop, strText, false);
                    break;
                case 5:
                    SetCheckBoxStateByString(nTop, strText, true);
                    break;
                // The raw limit text is always kept, but it reaches the text box only in limit
                // mode. It is not checked as a number here, so a non-numeric limit from the
                // setting or a file appears as written until the box loses focus or OK is pressed.
                case 6:
                    listUpperLimit[nTop] = strText;
                    if (bLimitEnable)
                    {
                        listTextBoxUpper[nTop].Text = strText;
                    }
                    break;
                case 7:
                    listLowerLimit[nTop] = strText;
                    if (bLimitEnable)
                    {
                        listTextBoxLower[nTop].Text = strText;
                    }
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Returns "ON" only for CheckState.Checked; Unchecked and Indeterminate both give "OFF".
        /// An index outside 0 to 15 returns an empty string, which leaves that column blank in the
        /// record.
        /// </summary>
        private string GetStringForCheckBoxState(int nElement)
        {
            string strCheckInfo = string.Empty;

            if (nElement >= 0 && nElement < 16)
            {
                if (listCheckBoxValid[nElement].CheckState == CheckState.Checked)
                {
                    strCheckInfo = "ON";
                }
                else
                {
                    strCheckInfo = "OFF";
                }
            }

            return strCheckInfo;
        }

        /// <summary>
        /// bDashboard selects the column: true for column 5 and false for column 4. The flag array
        /// is always updated, but the checkbox changes only when it is bound to that column, which
        /// is dashboard in limit mode and logging in logging mode. So in limit mode, "ON" in column
        /// 4 sets bCheckForLogging without touching the tick. nElement is 0-based here.
        /// </summary>
        private void SetCheckBoxStateByString(int nElement, string strState, bool bDashboard)
        {
            if (nElement < 0 || nElement >= 16)
            {
                return;
            }

            if (bDashboard)
            {
                // The comparison is exact, so "on", "On" or "1" all count as off.
                if (strState.Equals("ON"))
                {
                    bCheckForDashboard[nElement] = true;
                    if (bLimitEnable)
                    {
                        listCheckBoxValid[nElement].CheckState = CheckState.Checked;
                    }
                }
                else
                {
                    bCheckForDashboard[nElement] = false;
                    if (bLimitEnable)
                    {
                        listCheckBoxValid[nElement].CheckState = CheckState.Unchecked;
                    }
                }
            }
            else
            {
                if (strState.Equals("ON"))
                {
                    bCheckForLogging[nElement] = true;
                    if (!bLimitEnable)
                    {
                        listCheckBoxValid[nElement].CheckState = CheckState.Checked;
                    }
                }
                else
                {
                    bCheckForLogging[nElement] = false;
                    if (!bLimitEnable)
                    {
                        listCheckBoxValid[nElement].CheckState = CheckState.Unchecked;
                    }
                }
            }
        }

        /// <summary>
        /// Converts a held flag into the same "ON"/"OFF" text that GetStringForCheckBoxState
        /// produces, so both flag columns use one vocabulary and SetCheckBoxStateByString can read
        /// either back.
        /// </summary>
        private string ConvertCheckStateToString(bool bCheck)
        {
            string strCheckInfo = "";
            if (bCheck)
            {
                strCheckInfo = "ON";
            }
            else
            {
                strCheckInfo = "OFF";
            }
            return strCheckInfo;
        }

        /// <summary>
        /// Rebuilds every control list and the held limit lists from scratch. Each constructor
        /// calls it once, after InitializeComponent, and afterwards every list holds exactly
        /// sixteen entries. The index-based methods throw if they run before this.
        /// </summary>
        private void AccessListSetting()
        {
            listTextBoxComment = new List<TextBox>();
            listTextBoxUnit = new List<TextBox>();
            listLabelFormula = new List<Label>();
            listCheckBoxValid = new List<CheckBox>();
            listTextBoxUpper = new List<TextBox>();
            listTextBoxLower = new List<TextBox>();
            listLabelUpper = new List<Label>();
            listLabelLower = new List<Label>();

            listUpperLimit = new List<string>();
            listLowerLimit = new List<string>();

            // The Add calls are ordered 01 to 16 in each group, and list position is the only link
            // between a control and its row number.
            listTextBoxComment.Add(textBox_comment01);
            listTextBoxComment.Add(textBox_comment02);
            listTextBoxComment.Add(textBox_comment03);
            listTextBoxComment.Add(textBox_comment04);
            listTextBoxComment.Add(textBox_comment05);
            listTextBoxComment.Add(textBox_comment06);
            listTextBoxComment.Add(textBox_comment07);
            listTextBoxComment.Add(textBox_comment08);
            listTextBoxComment.Add(textBox_comment09);
            listTextBoxComment.Add(textBox_comment10);
            listTextBoxComment.Add(textBox_comment11);
            listTextBoxComment.Add(textBox_comment12);
            listTextBoxComment.Add(textBox_comment13);
            listTextBoxComment.Add(textBox_comment14);
            listTextBoxComment.Add(textBox_comment15);
            listTextBoxComment.Add(textBox_comment16);

            listTextBoxUnit.Add(textBox_unit01);
            listTextBoxUnit.Add(textBox_unit02);
            listTextBoxUnit.Add(textBox_unit03);
            listTextBoxUnit.Add(textBox_unit04);
            listTextBoxUnit.Add(textBox_unit05);
            listTextBoxUnit.Add(textBox_unit06);
            listTextBoxUnit.Add(textBox_unit07);
            listTextBoxUnit.Add(textBox_unit08);
            listTextBoxUnit.Add(textBox_unit09);
            listTextBoxUnit.Add(textBox_unit10);
            listTextBoxUnit.Add(textBox_unit11);
            listTextBoxUnit.Add(textBox_unit12);
            listTextBoxUnit.Add(textBox_unit13);
            listTextBoxUnit.Add(textBox_unit14);
            listTextBoxUnit.Add(textBox_unit15);
            listTextBoxUnit.Add(textBox_unit16);

            listLabelFormula.Add(label_formula01);
            listLabelFormula.Add(label_formula02);
            listLabelFormula.Add(label_formula03);
            listLabelFormula.Add(label_formula04);
            listLabelFormula.Add(label_formula05);
            listLabelFormula.Add(label_formula06);
            listLabelFormula.Add(label_formula07);
            listLabelFormula.Add(label_formula08);
            listLabelFormula.Add(label_formula09);
            listLabelFormula.Add(label_formula10);
            listLabelFormula.Add(label_formula11);
            listLabelFormula.Add(label_formula12);
            listLabelFormula.Add(label_formula13);
            listLabelFormula.Add(label_formula14);
            listLabelFormula.Add(label_formula15);
            listLabelFormula.Add(label_formula16);

            listCheckBoxValid.Add(checkBox_Z01);
            listCheckBoxValid.Add(checkBox_Z02);
            listCheckBoxValid.Add(checkBox_Z03);
            listCheckBoxValid.Add(checkBox_Z04);
            listCheckBoxValid.Add(checkBox_Z05);
            listCheckBoxValid.Add(checkBox_Z06);
            listCheckBoxValid.Add(checkBox_Z07);
            listCheckBoxValid.Add(checkBox_Z08);
            listCheckBoxValid.Add(checkBox_Z09);
            listCheckBoxValid.Add(checkBox_Z10);
            listCheckBoxValid.Add(checkBox_Z11);
            listCheckBoxValid.Add(checkBox_Z12);
            listCheckBoxValid.Add(checkBox_Z13);
            listCheckBoxValid.Add(checkBox_Z14);
            listCheckBoxValid.Add(checkBox_Z15);
            listCheckBoxValid.Add(checkBox_Z16);

            listTextBoxUpper.Add(textBox_upper01);
            listTextBoxUpper.Add(textBox_upper02);
            listTextBoxUpper.Add(textBox_upper03);
            listTextBoxUpper.Add(textBox_upper04);
            listTextBoxUpper.Add(textBox_upper05);
            listTextBoxUpper.Add(textBox_upper06);
            listTextBoxUpper.Add(textBox_upper07);
            listTextBoxUpper.Add(textBox_upper08);
            listTextBoxUpper.Add(textBox_upper09);
            listTextBoxUpper.Add(textBox_upper10);
            listTextBoxUpper.Add(textBox_upper11);
            listTextBoxUpper.Add(textBox_upper12);
            listTextBoxUpper.Add(textBox_upper13);
            listTextBoxUpper.Add(textBox_upper14);
            listTextBoxUpper.Add(textBox_upper15);
            listTextBoxUpper.Add(textBox_upper16);

            listTextBoxLower.Add(textBox_lower01);
            listTextBoxLower.Add(textBox_lower02);
            listTextBoxLower.Add(textBox_lower03);
            listTextBoxLower.Add(textBox_lower04);
            listTextBoxLower.Add(textBox_lower05);
            listTextBoxLower.Add(textBox_lower06);
            listTextBoxLower.Add(textBox_lower07);
            listTextBoxLower.Add(textBox_lower08);
            listTextBoxLower.Add(textBox_lower09);
            listTextBoxLower.Add(textBox_lower10);
            listTextBoxLower.Add(textBox_lower11);
            listTextBoxLower.Add(textBox_lower12);
            listTextBoxLower.Add(textBox_lower13);
            listTextBoxLower.Add(textBox_lower14);
            listTextBoxLower.Add(textBox_lower15);
            listTextBoxLower.Add(textBox_lower16);

            listLabelUpper.Add(label_title_upper01);
            listLabelUpper.Add(label_title_upper02);
            listLabelUpper.Add(label_title_upper03);
            listLabelUpper.Add(label_title_upper04);
            listLabelUpper.Add(label_title_upper05);
            listLabelUpper.Add(label_title_upper06);
            listLabelUpper.Add(label_title_upper07);
            listLabelUpper.Add(label_title_upper08);
            listLabelUpper.Add(label_title_upper09);
            listLabelUpper.Add(label_title_upper10);
            listLabelUpper.Add(label_title_upper11);
            listLabelUpper.Add(label_title_upper12);
            listLabelUpper.Add(label_title_upper13);
            listLabelUpper.Add(label_title_upper14);
            listLabelUpper.Add(label_title_upper15);
            listLabelUpper.Add(label_title_upper16);

            listLabelLower.Add(label_title_lower01);
            listLabelLower.Add(label_title_lower02);
            listLabelLower.Add(label_title_lower03);
            listLabelLower.Add(label_title_lower04);
            listLabelLower.Add(label_title_lower05);
            listLabelLower.Add(label_title_lower06);
            listLabelLower.Add(label_title_lower07);
            listLabelLower.Add(label_title_lower08);
            listLabelLower.Add(label_title_lower09);
            listLabelLower.Add(label_title_lower10);
            listLabelLower.Add(label_title_lower11);
            listLabelLower.Add(label_title_lower12);
            listLabelLower.Add(label_title_lower13);
            listLabelLower.Add(label_title_lower14);
            listLabelLower.Add(label_title_lower15);
            listLabelLower.Add(label_title_lower16);

            // Flags start false and held limits start empty. In logging mode, a row whose stored
            // record is missing or short is therefore saved with "OFF" for the held dashboard flag
            // and with empty limits.
            for (int i = 0; i < 16 ; i++)
            {
                bCheckForLogging[i] = false;
                bCheckForDashboard[i] = false;

                listUpperLimit.Add("");
                listLowerLimit.Add("");
            }
        }

        private void buttonOK_Click(object sender, EventArgs e)
        {
            // Validation runs before saving so that non-numeric or out-of-range limit text is
            // blanked and stored as an empty field rather than as typed. Only the sixteen Formula
            // fields are written here; constants and channels are left alone.
            TryParseAllLimitValue();
            SaveFormulaDataToTSV();
        }

        //右クリックメニュー
        private void testToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The target label is found by comparing the stored control name with each formula
            // label's Name. If the menu was opened over any other control, nothing matches and
            // nothing happens.
            if (!string.IsNullOrEmpty(strItemDispedMenu))
            {
                for(int i=0; i < listLabelFormula.Count; i++)
                {
                    if (listLabelFormula[i].Name == strItemDispedMenu)
                    {
                        // The row name is rebuilt from the list index, so index 9 becomes "Z10".
                        string strName = string.Format("Z{0}", i + 1);
                        UpdateLavelFormula(listLabelFormula[i], strName);

                        break;
                    }
                }
            }
        }

        private void clearFormulaToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (!string.IsNullOrEmpty(strItemDispedMenu))
            {
                for (int i = 0; i < listLabelFormula.Count; i++)
                {
                    if (listLabelFormula[i].Name == strItemDispedMenu)
                    {
                        // Only the label text is emptied; the setting is not written until OK or
                        // an import.
                        listLabelFormula[i].Text = "";

                        break;
                    }
                }
            }
        }
        private void buttonSettingLoad_Click(object sender, EventArgs e)
        {
            //TSVファイル選択ダイアログを表示し，ファイル選択
            OpenFileDialog dlgOpenFile = new OpenFileDialog();
            // Filter text comes from resources. The check below, not the filter, decides whether
            // the file is imported.
            dlgOpenFile.Filter = Resources.Msg_Formula_FileFilter_TSV;

            //ダイアログ表示
            if (dlgOpenFile.ShowDialog() == DialogResult.OK)
            {
                string strPath = dlgOpenFile.FileName;
                string tsvExtention = Path.GetExtension(strPath);
                // Echoes the chosen path to standard output; this has no effect on the form.
                Console.WriteLine(strPath);

                // The extension test ignores case, so ".TSV" passes. Any other extension ends the
                // click without a message.
                if (!tsvExtention.Equals(".tsv",StringComparison.OrdinalIgnoreCase))
                {
                    return;
                }
                else
                {
                    LoadInterChannelCalculation(strPath);
                }
            }
        }

        private void buttonSettingSave_Click(object sender, EventArgs e)
        {
            //TSVファイルを保存するダイアログを表示し，保存名、保存ディレクトリを指定する
            SaveFileDialog dlgSaveFile = new SaveFileDialog();
            dlgSaveFile.Filter = Resources.Msg_Formula_FileFilter_TSV;

            //ダイアログ表示
            if (dlgSaveFile.ShowDialog() == DialogResult.OK)
            {
                string strPath = dlgSaveFile.FileName;
                string tsvExtention = Path.GetExtension(strPath);
                // Path.GetExtension returns an empty string when there is no extension. So
                // "report" becomes "report.tsv", "report.txt" becomes "report.txt.tsv", and
                // "report.TSV" is kept as it is.
                if (!tsvExtention.Equals(".tsv", StringComparison.OrdinalIgnoreCase))
                {
                    strPath = strPath + ".tsv";
                }
                Console.WriteLine(strPath);

                // The success result is ignored here, because failures already show a message box
                // inside the save routine.
                SaveInterChannelCalculation(strPath);
            }
        }

        private void contextMenuStrip1_Opening(object sender, CancelEventArgs e)
        {
            //Load時initialize後に, イベント登録して、マウスのRight buttonを押した時に発生する
            //さらに,ContextMenuStrip を使っていることも条件に追加

            Control target = (sender as ContextMenuStrip).SourceControl;

            if (target != null)
            {
                // Stores the control's name rather than the control. The menu actions compare it
                // with label names, so this name decides which formula row Edit or Clear acts on.
                strItemDispedMenu = target.Name;
            }
            else
            {
                strItemDispedMenu = string.Empty;
            }
        }

        /// <summary>
        /// Validates one limit box in place. It returns true when the text parses and lies within
        /// plus or minus 3.4e+38, and otherwise empties the box and returns false. nNum is 1-based,
        /// bUpper selects the upper or the lower box, and every caller in this form ignores the
        /// result.
        /// </summary>
        private bool TryParseLimitValue(int nNum, bool bUpper)
        {
            if (nNum <= 0 || nNum > 16)
            {
                return false;
            }

            int nElement = nNum - 1;
            bool bParseError = true;
            double dValue = 0.0;
            TextBox textBox;
            if (bUpper)
            {
                textBox = listTextBoxUpper[nElement];
            }
            else
            {
                textBox = listTextBoxLower[nElement];
            }

            // The invariant culture with NumberStyles.Float accepts "1.5", "-2e3" and " 7 "
            // whatever the user's regional settings. It rejects "1,5" and "1,000". Empty text also
            // fails and is simply set to empty again. bParseError holds TryParse's result, so it
            // is true when parsing succeeded.
            bParseError = Double.TryParse(textBox.Text,
                                        System.Globalization.NumberStyles.Float,
                                        System.Globalization.CultureInfo.InvariantCulture,
                                        out dValue);

            if (!bParseError)
            {
                textBox.Text = "";
            }
            else
            {
                // Example: "5e38" parses but exceeds the bound, so the box is emptied and false is
                // returned; "3e38" is kept unchanged.
                if (dValue > 3.4e+38 || dValue < -3.4e+38)
                {
                    textBox.Text = "";
                    bParseError = false;
                }
            }

            return bParseError;
        }

        /// <summary>
        /// Checks the upper and then the lower box of every row. It runs in both modes, although in
        /// logging mode the boxes are not what gets saved.
        /// </summary>
        private void TryParseAllLimitValue()
        {
            for (int i = 0; i < 16; i++)
            {
                TryParseLimitValue(i + 1, true);
                TryParseLimitValue(i + 1, false);
            }
        }

        /// <summary>
        /// Each Leave handler validates its own box as soon as focus moves away, passing its row
        /// number and which limit it holds.
        /// </summary>
        private void textBox_upper01_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(1, true);
        }

        private void textBox_lower01_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(1, false);
        }

        private void textBox_upper02_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(2, true);
        }

        private void textBox_lower02_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(2, false);
        }

        private void textBox_upper03_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(3, true);
        }

        private void textBox_lower03_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(3, false);
        }

        private void textBox_upper04_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(4, true);
        }

        private void textBox_lower04_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(4, false);
        }

        private void textBox_upper05_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(5, true);
        }

        private void textBox_lower05_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(5, false);
        }

        private void textBox_upper06_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(6, true);
        }

        private void textBox_lower06_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(6, false);
        }

        private void textBox_upper07_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(7, true);
        }

        private void textBox_lower07_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(7, false);
        }

        private void textBox_upper08_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(8, true);
        }

        private void textBox_lower08_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(8, false);
        }

        private void textBox_upper09_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(9, true);
        }

        private void textBox_lower09_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(9, false);
        }

        private void textBox_upper10_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(10, true);
        }

        private void textBox_lower10_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(10, false);
        }

        private void textBox_upper11_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(11, true);
        }

        private void textBox_lower11_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(11, false);
        }

        private void textBox_upper12_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(12, true);
        }

        private void textBox_lower12_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(12, false);
        }

        private void textBox_upper13_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(13, true);
        }

        private void textBox_lower13_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(13, false);
        }

        private void textBox_upper14_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(14, true);
        }

        private void textBox_lower14_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(14, false);
        }

        private void textBox_upper15_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(15, true);
        }

        private void textBox_lower15_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(15, false);
        }

        private void textBox_upper16_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(16, true);
        }

        private void textBox_lower16_Leave(object sender, EventArgs e)
        {
            TryParseLimitValue(16, false);
        }

        private void selectCheckToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Ticks all sixteen boxes. Depending on bLimitEnable this means all dashboard flags or
            // all logging flags; the held flag arrays are not changed, because the boxes are read
            // directly at save time.
            foreach(CheckBox checkBox in listCheckBoxValid)
            {
                checkBox.Checked = true;
            }
        }

        private void deselectCheckToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Clears all sixteen boxes, with the same mode-dependent meaning as the select action.
            foreach (CheckBox checkBox in listCheckBoxValid)
            {
                checkBox.Checked = false;
            }
        }

        /// <summary>
        /// 指定された計算式番号ラベルの計算式の計算式チェック
        /// </summary>
        private void CheckFormulaString(int nFormulaNum)
        {
            // Takes a 1-based row number and ignores numbers outside 1 to 16.
            if (nFormulaNum <= 0 || nFormulaNum > 16)
            {
                return;
            }

            CheckFormulaStringLabel(listLabelFormula[nFormulaNum - 1]);
        }

        /// <summary>
        /// 指定された計算式ラベルの計算式チェック
        /// </summary>
        private void CheckFormulaStringLabel(Label labelFormula)
        {
            // Accepts a label directly, so UpdateLavelFormula can use it without knowing the row
            // number.
            if (labelFormula == null)
            {
                return;
            }

            bool bSyntaxError = false;

            try
            {
                // The label text is handed to the library check with 0 as its second argument. A
                // FormulaException is the only outcome treated as a syntax error.
                BRILAVEL.GENNECT.One.TimeSeries.Model.CalcFormula.Check.Formura(labelFormula.Text, 0);
            }
            catch (BRILAVEL.GENNECT.One.TimeSeries.Model.CalcFormula.FormulaException)
            {
                bSyntaxError = true;
            }
            finally
            {
                // The finally block always sets the colour and tooltip. A syntax error gives red
                // text and the error message placed before the click hint; anything else gives
                // black text and the click hint alone. If a different exception type escapes the
                // check, this block paints the label black and the exception then leaves the
                // method.
                if (bSyntaxError)
                {
                    labelFormula.ForeColor = Color.Red;
                    string strToolTip = Resources.Msg_Formula_SyntaxError + Resources.Msg_Formula_ClickForEnter;
                    toolTip1.SetToolTip(labelFormula, strToolTip);
                }
                else
                {
                    labelFormula.ForeColor = Color.Black;
                    toolTip1.SetToolTip(labelFormula, Resources.Msg_Formula_ClickForEnter);
                }
            }
        }

        /// <summary>
        /// 計算式設定と定数設定とチャンネル設定をTSVファイルに出力する
        /// </summary>
        /// <param name="strPath"> ファイルパス</param>
        private bool SaveInterChannelCalculation(string strPath)
        {
            string strTextLine = string.Empty;

            try
            {
                // Passing false overwrites any existing file, and Encoding.UTF8 writes a byte
                // order mark. The file has three sections, each introduced by a header line.
                // LoadInterChannelCalculation skips the timestamp, headers and blank lines because
                // their first fields match no tag.
                using (StreamWriter sw = new StreamWriter(strPath, false, Encoding.UTF8))
                {
                    // The timestamp uses the current culture's default date format; on reload it
                    // matches no tag and is ignored.
                    strTextLine = string.Format("{0}", DateTime.Now);
                    sw.WriteLine(strTextLine);

                    strTextLine = "***** Calculation formula *****";
                    sw.WriteLine(strTextLine);

                    // Formula lines come from the form, including edits not yet saved with OK,
                    // rather than from the stored setting. A row that cannot be formatted appears
                    // as an empty line.
                    for (int nLine = 1; nLine <= 16; nLine++)//画面上でZ1からZ16まで並んでいるので, さらにそれを書き込む
                    {
                        strTextLine = GetFormulaTextForOutput(nLine);
                        sw.WriteLine(strTextLine);
                    }

                    strTextLine = "";
                    sw.WriteLine(strTextLine);
                    strTextLine = "***** Numerical constant *****";
                    sw.WriteLine(strTextLine);

                    List<string> listStrConstant = new List<string>();

                    for (int i = 0; i < 16; i++)
                    {
                        listStrConstant.Add("0");
                    }

                    // Stored constants already hold "name\tvalue" as built by
                    // GetConstantTextForOutput, so they are written unchanged. A null entry is
                    // written as its name and zero; for example, index 3 becomes "d\t0". Without a
                    // setting, all sixteen lines are written with zero.
                    if (LoadConstantData(listStrConstant))
                    {
                        for (int i = 0; i < 16; i++)
                        {
                            if (listStrConstant[i] == null)
                            {
                                strTextLine = listStrConstName[i] + "\t";
                                strTextLine += "0";
                                sw.WriteLine(strTextLine);
                            }
                            else
                            {
                                sw.WriteLine(listStrConstant[i]);
                            }
                        }
                    }
                    else
                    {
                        for (int i = 0; i < 16; i++)
                        {
                            strTextLine = listStrConstName[i] + "\t";
                            strTextLine += "0";
                            sw.WriteLine(strTextLine);
                        }
                    }

                    strTextLine = "";
                    sw.WriteLine(strTextLine);
                    strTextLine = "***** Channel settings *****";
                    sw.WriteLine(strTextLine);

                    List<string> listChannel = new List<string>();

                    for (int i = 0; i < 99; i++)
                    {
                        listChannel.Add("");
                    }

                    // Stored channel strings already have the form "Cnn\tmodel\tserial\titem" and
                    // are written unchanged. A null entry, or a missing setting, becomes the tag
                    // followed by three tabs, such as "C07\t\t\t", keeping four fields per line.
                    if (LoadChannelAssignmentString(listChannel))
                    {
                        for (int i = 1; i <= 99; i++)//画面上でC01からC99まで並んでいるので, さらにそれを書き込む
                        {
                            if (listChannel[i - 1] == null)
                            {
                                strTextLine = "C" + i.ToString("D2") + "\t";
                                strTextLine += "\t";
                                strTextLine += "\t";
                                strTextLine = strTextLine ?? "";
                                sw.WriteLine(strTextLine);
                            }
                            else
                            {
                                sw.WriteLine(listChannel[i -1]);
                            }
                        }
                    }
                    else
                    {
                        for (int i = 1; i <= 99; i++)//画面上でC01からC99まで並んでいるので, さらにそれを書き込む
                        {
                            strTextLine = "C" + i.ToString("D2") + "\t";
                            strTextLine += "\t";
                            strTextLine += "\t";
                            strTextLine = strTextLine ?? "";
                            sw.WriteLine(strTextLine);
                        }
                    }
                }
            }
            catch
            {
                // Any exception while opening or writing shows the path and returns false.
                MessageBox.Show(string.Format("File could not be created or updated. \n{0}", strPath));
                return false;
            }

            return true;
        }

        /// <summary>
        /// 定数設定読込
        /// </summary>
        private bool LoadConstantData(List<string> listConstant)
        {
            // Copies the sixteen stored constant strings into the caller's list in a-to-p order.
            // Entries may come back null, and the caller deals with that. It returns false and
            // leaves the list untouched when the list has fewer than sixteen entries or no setting
            // is available.
            if (listConstant.Count < 16)
            {
                return false;
            }

            GennectOneCommonAppChannelSetting setting = GennectOneCommonAppChannelSetting.LoadSetting();
            if (setting != null)
            {
                listConstant[0] = setting.Constant_a;
                listConstant[1] = setting.Constant_b;
                listConstant[2] = setting.Constant_c;
                listConstant[3] = setting.Constant_d;
                listConstant[4] = setting.Constant_e;
                listConstant[5] = setting.Constant_f;
                listConstant[6] = setting.Constant_g;
                listConstant[7] = setting.Constant_h;
                listConstant[8] = setting.Constant_i;
                listConstant[9] = setting.Constant_j;
                listConstant[10] = setting.Constant_k;
                listConstant[11] = setting.Constant_l;
                listConstant[12] = setting.Constant_m;
                listConstant[13] = setting.Constant_n;
                listConstant[14] = setting.Constant_o;
                listConstant[15] = setting.Constant_p;
            }
            else
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// TSV入出力文字例が定数を意味する名称かチェック
        /// </summary>
        private int CheckConstantName(string strName)
        {
            // Trims the name and compares it exactly, so " c " gives 2 while "C" gives -1. That
            // case-sensitivity keeps channel tags such as "C01" from ever being read as the
            // constant c. Returns -1 when nothing matches.
            int nResult = -1;
            string strTarget = strName.Trim();
            for (int i = 0; i < 16; i++)
            {
                if (strTarget.Equals(listStrConstName[i]))
                {
                    nResult = i;
                    break;
                }
            }
            return nResult;
        }

        /// <summary>
        /// 接続機器情報設定読込
        /// </summary>
        private bool LoadChannelAssignmentData(List<CheckedChannelData> listChData)
        {
            string strDir = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            string strPath = strDir + @"\Orvane\temp\channel.tsv";

            if (File.Exists(strPath))
            {
                try
                {
                    if (listChData.Count < 99)
                    {
                        return false;
                    }

                    using (StreamReader sr = new StreamReader(strPath, Encoding.GetEncoding("UTF-8")))
                    {
                        string strLine;

                        while ((strLine = sr.ReadLine()) != null)
                        {
                            //1行をタブで分解して、さらにデータ数で条件分け解析する
                            string[] strData = strLine.Split('\t');
                            int nChNum = 0;

                            //1要素目を解析し、チャンネル情報の番号を確認する。
                            //番号が存在せず、指定と合致していなくても、次行読込へ
                            for (int nElement = 0; nElement < 4; nElement++)
                            {
                                if (strData.Length <= nElement)
                                {
                                    break;
                                }

                                if (nElement == 0)
                                {
                                    string strTargetName = string.Empty;
                                    string strName = strData[0].Trim();
                                    for (int i = 0; i < 99; i++)
                                    {
                                        strTargetName = "C" + (i + 1).ToString("D2");
                                        if (strName.Equals(strTargetName))
                                        {
                                            nChNum = i + 1;
                                            break;
                                        }
                                    }
                                }
                                else if (nChNum > 0 && nChNum < 100)
                                {
                                    //要素数が合っていた場合,要素の中身を確認して, 格納
                                    switch (nElement)
                                    {
                                        case 1:
                                            listChData[nChNum - 1].strModel = strData[nElement];
                                            break;
                                        case 2:
                                            listChData[nChNum - 1].strSerial = strData[nElement];
                                            break;
                                        case 3:
                                            listChData[nChNum - 1].strItem = strData[nElement];
                                            break;
                                        default:
                                            break;
                                    }
                                }
                            }
                        }
                    }
                }
                catch
                {
                    return false;
                }
            }
            else
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// 接続機器情報設定読込
        /// </summary>
        private bool LoadChannelAssignmentString(List<string> listChannel)
        {
            // Fills the caller's 99-entry list from Channel01 to Channel99 in order. It returns
            // false and leaves the list untouched when the list is shorter or no setting is
            // available.
            if (listChannel.Count < 99)
            {
                return false;
            }

            GennectOneCommonAppChannelSetting setting = GennectOneCommonAppChannelSetting.LoadSetting();

            if (setting != null)
            {
                listChannel[0] = setting.Channel01;
                listChannel[1] = setting.Channel02;
                listChannel[2] = setting.Channel03;
                listChannel[3] = setting.Channel04;
                listChannel[4] = setting.Channel05;
                listChannel[5] = setting.Channel06;
                listChannel[6] = setting.Channel07;
                listChannel[7] = setting.Channel08;
                listChannel[8] = setting.Channel09;
                listChannel[9] = setting.Channel10;
                listChannel[10] = setting.Channel11;
                listChannel[11] = setting.Channel12;
                listChannel[12] = setting.Channel13;
                listChannel[13] = setting.Channel14;
                listChannel[14] = setting.Channel15;
                listChannel[15] = setting.Channel16;
                listChannel[16] = setting.Channel17;
                listChannel[17] = setting.Channel18;
                listChannel[18] = setting.Channel19;
                listChannel[19] = setting.Channel20;
                listChannel[20] = setting.Channel21;
                listChannel[21] = setting.Channel22;
                listChannel[22] = setting.Channel23;
                listChannel[23] = setting.Channel24;
                listChannel[24] = setting.Channel25;
                listChannel[25] = setting.Channel26;
                listChannel[26] = setting.Channel27;
                listChannel[27] = setting.Channel28;
                listChannel[28] = setting.Channel29;
                listChannel[29] = setting.Channel30;
                listChannel[30] = setting.Channel31;
                listChannel[31] = setting.Channel32;
                listChannel[32] = setting.Channel33;
                listChannel[33] = setting.Channel34;
                listChannel[34] = setting.Channel35;
                listChannel[35] = setting.Channel36;
                listChannel[36] = setting.Channel37;
                listChannel[37] = setting.Channel38;
                listChannel[38] = setting.Channel39;
                listChannel[39] = setting.Channel40;
                listChannel[40] = setting.Channel41;
                listChannel[41] = setting.Channel42;
                listChannel[42] = setting.Channel43;
                listChannel[43] = setting.Channel44;
                listChannel[44] = setting.Channel45;
                listChannel[45] = setting.Channel46;
                listChannel[46] = setting.Channel47;
                listChannel[47] = setting.Channel48;
                listChannel[48] = setting.Channel49;
                listChannel[49] = setting.Channel50;
                listChannel[50] = setting.Channel51;
                listChannel[51] = setting.Channel52;
                listChannel[52] = setting.Channel53;
                listChannel[53] = setting.Channel54;
                listChannel[54] = setting.Channel55;
                listChannel[55] = setting.Channel56;
                listChannel[56] = setting.Channel57;
                listChannel[57] = setting.Channel58;
                listChannel[58] = setting.Channel59;
                listChannel[59] = setting.Channel60;
                listChannel[60] = setting.Channel61;
                listChannel[61] = setting.Channel62;
                listChannel[62] = setting.Channel63;
                listChannel[63] = setting.Channel64;
                listChannel[64] = setting.Channel65;
                listChannel[65] = setting.Channel66;
                listChannel[66] = setting.Channel67;
                listChannel[67] = setting.Channel68;
                listChannel[68] = setting.Channel69;
                listChannel[69] = setting.Channel70;
                listChannel[70] = setting.Channel71;
                listChannel[71] = setting.Channel72;
                listChannel[72] = setting.Channel73;
                listChannel[73] = setting.Channel74;
                listChannel[74] = setting.Channel75;
                listChannel[75] = setting.Channel76;
                listChannel[76] = setting.Channel77;
                listChannel[77] = setting.Channel78;
                listChannel[78] = setting.Channel79;
                listChannel[79] = setting.Channel80;
                listChannel[80] = setting.Channel81;
                listChannel[81] = setting.Channel82;
                listChannel[82] = setting.Channel83;
                listChannel[83] = setting.Channel84;
                listChannel[84] = setting.Channel85;
                listChannel[85] = setting.Channel86;
                listChannel[86] = setting.Channel87;
                listChannel[87] = setting.Channel88;
                listChannel[88] = setting.Channel89;
                listChannel[89] = setting.Channel90;
                listChannel[90] = setting.Channel91;
                listChannel[91] = setting.Channel92;
                listChannel[92] = setting.Channel93;
                listChannel[93] = setting.Channel94;
                listChannel[94] = setting.Channel95;
                listChannel[95] = setting.Channel96;
                listChannel[96] = setting.Channel97;
                listChannel[97] = setting.Channel98;
                listChannel[98] = setting.Channel99;
            }
            else
            {
                return false;
            }

            return true;
        }



        /// <summary>
        /// 指定の場所にTSVファイルを開いて、チャンネル演算式設定、解析用文字定義設定を表示する
        /// </summary>
        /// <param name="strPath">パスを含むファイル名</param>
        private void LoadInterChannelCalculation(string strPath)
        {
            // If the file does not exist, nothing happens: there is no message and the file-name
            // label is unchanged.
            if (File.Exists(strPath))
            {
                Cursor.Current = Cursors.WaitCursor;

                bool bWriteF = false;
                bool bWriteC = false;
                bool bWriteCh = false;

                int i;
                // Constants start empty. Once any constant line has been read, all sixteen are
                // saved, so a constant the file does not mention is stored with an empty value,
                // for example "b\t".
                List<string> listStrConst = new List<string>();

                for (i = 0; i < 16; i++)
                {
                    listStrConst.Add("");
                }

                // Likewise, once any channel line has been read, all 99 entries are saved, and
                // channels absent from the file are stored with a freshly constructed object's
                // fields.
                List<CheckedChannelData> listChData = new List<CheckedChannelData>();

                for (i = 0; i < 99; i++)
                {
                    CheckedChannelData channelData = new CheckedChannelData();
                    listChData.Add(channelData);
                }

                try
                {
                    using (StreamReader sr = new StreamReader(strPath, Encoding.GetEncoding("UTF-8")))
                    {
                        string strLine;

                        // Each line is classified by its first field. The timestamp, section
                        // headers and blank lines come back Unknown and are skipped whole.
                        while ((strLine = sr.ReadLine()) != null)
                        {
                            //1行をタブで分解して、さらにデータ数で条件分け解析する
                            string[] strData = strLine.Split('\t');
                            int nChNum = 0;
                            FormulaSettingKind kind = FormulaSettingKind.Unknown;

                            //1要素目を解析し、格納データの種類チェックと対象番号を確認する。
                            //名称・番号が存在せず、指定と合致していなくても、次行読込へ
                            for (int nElement = 0; nElement < 8; nElement++)
                            {
                                if (strData.Length <= nElement)
                                {
                                    break;
                                }

                                if (nElement == 0)
                                {
                                    // nChNum receives a 0-based index, which is why the formula
                                    // branch passes nChNum + 1 to the 1-based SetFormulaText and
                                    // CheckFormulaString.
                                    kind = GetSettingDataType(strData[0], out nChNum);
                                    if (kind == FormulaSettingKind.Unknown)
                                    {
                                        break;
                                    }
                                }
                                else
                                {
                                    bool bBreak = false;
                                    switch (kind)
                                    {
                                        // Formula fields go straight into the form's controls and
                                        // are re-checked after each field, so the final colour
                                        // reflects the complete line. Rows the file does not name
                                        // keep whatever the form already shows, and fields beyond
                                        // column 7 are never reached.
                                        case FormulaSettingKind.Formula:
                                            if (nChNum < 0 || nChNum >= 16)
                                            {
                                                bBreak = true;
                                            }
                                            else
                                            {
                                                bWriteF = true;
                                                SetFormulaText(nChNum + 1, nElement, strData[nElement]);
                                                CheckFormulaString(nChNum + 1);
                                            }

                                            break;
                                        case FormulaSettingKind.Constant:
                                            // Only the first field after the name is taken as the
                                            // value. A third field stops reading that line, but
                                            // the value already stored is kept.
                                            if (nChNum < 0 || nChNum >= 16)
                                            {
                                                bBreak = true;
                                            }
                                            else
                                            {
                                                bWriteC = true;

                                                //要素数が合っていた場合,要素の中身を確認して, 格納
                                                if (nElement == 1)
                                                {
                                                    listStrConst[nChNum] = strData[nElement];
                                                }
                                                else if (nElement >= 2)
                                                {
                                                    bBreak = true;
                                                }
                                            }

                                            break;
                                        // Fields 1 to 3 become model, serial and item. A fifth
                                        // field on a channel line stops reading that line, keeping
                                        // what was stored.
                                        case FormulaSettingKind.Channel:
                                            if (nChNum >= 0 && nChNum < 99)
                                            {
                                                bWriteCh = true;

                                                //要素数が合っていた場合,要素の中身を確認して, 格納
                                                switch (nElement)
                                                {
                                                    case 1:
                                                        listChData[nChNum].strModel = strData[nElement];
                                                        break;
                                                    case 2:
                                                        listChData[nChNum].strSerial = strData[nElement];
                                                        break;
                                                    case 3:
                                                        listChData[nChNum].strItem = strData[nElement];
                                                        break;
                                                    default:
                                                        bBreak = true;
                                                        break;
                                                }
                                            }
                                            else
                                            {
                                                bBreak = true;
                                            }

                                            break;
                                        default:
                                            bBreak = true;
                                            break;
                                    }

                                    if (bBreak)
                                    {
                                        break;
                                    }
                                }
                            }
                        }
                    }
                }
                catch
                {
                }

                // Read errors are swallowed, so whatever was parsed before a failure is still
                // written below. Each section found is saved separately. Formulas are saved from
                // all sixteen form rows, while constants and channels are saved from the complete
                // lists, not just the entries the file named.
                if (bWriteF)
                {
                    SaveFormulaDataToTSV();
                }

                if (bWriteC)
                {
                    SaveConstantData(listStrConst);
                }

                if (bWriteCh)
                {
                    SaveChannelAssignmentData(listChData);
                }

                // The path is shown even when no line in the file matched a tag.
                labelFileName.Text = strPath;
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// 文字列値より、設定対象データ種別と対象番号を分類解析
        /// </summary>
        private FormulaSettingKind GetSettingDataType(string strTag, out int nDataNum)
        {
            // Tries formula, then channel, then constant, and returns a 0-based index through
            // nDataNum, or -1 with Unknown. For example, "Z12" gives Formula and 11, "C05" gives
            // Channel and 4, "e" gives Constant and 4, and "C100" or "q" gives Unknown and -1.
            nDataNum = -1;
            int nFormulaNum = -1;
            string strName = string.Empty;

            nFormulaNum = GetFormulaNumForString(strTag);
            if (nFormulaNum > 0 && nFormulaNum <= 16)
            {
                nDataNum = nFormulaNum - 1;
                return FormulaSettingKind.Formula;
            }

            string strCompName = strTag.Trim();
            // Channel tags need exactly two digits: "C5" matches nothing, while "C05" gives index
            // 4.
            for (int i = 0; i < 99; i++)
            {
                strName = "C" + (i + 1).ToString("D2");
                if (strCompName.Equals(strName))
                {
                    nDataNum = i;
                    return FormulaSettingKind.Channel;
                }
            }
            nFormulaNum = CheckConstantName(strCompName);
            if (nFormulaNum >= 0 && nFormulaNum < 16)
            {
                nDataNum = nFormulaNum;
                return FormulaSettingKind.Constant;
            }

            return FormulaSettingKind.Unknown;
        }

        /// <summary>
        /// 定数設定保存
        /// </summary>
        private void SaveConstantData(List<string> listConstant)
        {
            // Loads the setting afresh and replaces only the sixteen Constant fields before
            // saving. A list shorter than sixteen, or a missing setting, writes nothing.
            if (listConstant.Count < 16)
            {
                return;
            }

            GennectOneCommonAppChannelSetting setting = GennectOneCommonAppChannelSetting.LoadSetting();
            if (setting != null)
            {
                // Each field is stored as "name\tvalue", the same form SaveInterChannelCalculation
                // later writes back unchanged.
                setting.Constant_a = GetConstantTextForOutput(0, listConstant[0]);
                setting.Constant_b = GetConstantTextForOutput(1, listConstant[1]);
                setting.Constant_c = GetConstantTextForOutput(2, listConstant[2]);
                setting.Constant_d = GetConstantTextForOutput(3, listConstant[3]);
                setting.Constant_e = GetConstantTextForOutput(4, listConstant[4]);
                setting.Constant_f = GetConstantTextForOutput(5, listConstant[5]);
                setting.Constant_g = GetConstantTextForOutput(6, listConstant[6]);
                setting.Constant_h = GetConstantTextForOutput(7, listConstant[7]);
                setting.Constant_i = GetConstantTextForOutput(8, listConstant[8]);
                setting.Constant_j = GetConstantTextForOutput(9, listConstant[9]);
                setting.Constant_k = GetConstantTextForOutput(10, listConstant[10]);
                setting.Constant_l = GetConstantTextForOutput(11, listConstant[11]);
                setting.Constant_m = GetConstantTextForOutput(12, listConstant[12]);
                setting.Constant_n = GetConstantTextForOutput(13, listConstant[13]);
                setting.Constant_o = GetConstantTextForOutput(14, listConstant[14]);
                setting.Constant_p = GetConstantTextForOutput(15, listConstant[15]);

                setting.SaveSetting();
            }
        }

        /// <summary>
        /// フォームの定数設定内容をTSV出力用のテキストとして取得する
        /// </summary>
        /// <param name="nNum">設定内容NO</param>
        /// <param name="strConstValue">出力対象定数値</param>
        private string GetConstantTextForOutput(int nNum, string strConstValue)
        {
            //TSVフォーマット
            //[定数名]	定数

            string strConstText = string.Empty;
            // Example: (2, "1.5") gives "c\t1.5" and (2, "") gives "c\t". An index outside 0 to
            // 15, or a null value, gives an empty string.
            if (nNum < 0 || nNum >= 16)
            {
                return strConstText;
            }

            if (strConstValue == null)
            {
                return strConstText;
            }

            try
            {
                strConstText = strConstText + listStrConstName[nNum] + "\t";//0
                strConstText += strConstValue;//1
            }
            catch
            {
                strConstText = string.Empty;
                return strConstText;
            }

            return strConstText;
        }

        /// <summary>
        /// 接続機器情報設定保存
        /// </summary>
        private void SaveChannelAssignmentData(List<CheckedChannelData> listChData)
        {
            // Needs all 99 entries and writes each one as a full channel record. A shorter list,
            // or a missing setting, writes nothing.
            if (listChData.Count < 99)
            {
                return;
            }

            GennectOneCommonAppChannelSetting setting = GennectOneCommonAppChannelSetting.LoadSetting();
            if (setting != null)
            {
                // Channel numbers passed here are 1-based while list indexes are 0-based, so
                // Channel01 is built from listChData[0].
                setting.Channel01 = GetChannelAssignmentTextForOutput(1, listChData[0]);
                setting.Channel02 = GetChannelAssignmentTextForOutput(2, listChData[1]);
                setting.Channel03 = GetChannelAssignmentTextForOutput(3, listChData[2]);
                setting.Channel04 = GetChannelAssignmentTextForOutput(4, listChData[3]);
                setting.Channel05 = GetChannelAssignmentTextForOutput(5, listChData[4]);
                setting.Channel06 = GetChannelAssignmentTextForOutput(6, listChData[5]);
                setting.Channel07 = GetChannelAssignmentTextForOutput(7, listChData[6]);
                setting.Channel08 = GetChannelAssignmentTextForOutput(8, listChData[7]);
                setting.Channel09 = GetChannelAssignmentTextForOutput(9, listChData[8]);
                setting.Channel10 = GetChannelAssignmentTextForOutput(10, listChData[9]);
                setting.Channel11 = GetChannelAssignmentTextForOutput(11, listChData[10]);
                setting.Channel12 = GetChannelAssignmentTextForOutput(12, listChData[11]);
                setting.Channel13 = GetChannelAssignmentTextForOutput(13, listChData[12]);
                setting.Channel14 = GetChannelAssignmentTextForOutput(14, listChData[13]);
                setting.Channel15 = GetChannelAssignmentTextForOutput(15, listChData[14]);
                setting.Channel16 = GetChannelAssignmentTextForOutput(16, listChData[15]);
                setting.Channel17 = GetChannelAssignmentTextForOutput(17, listChData[16]);
                setting.Channel18 = GetChannelAssignmentTextForOutput(18, listChData[17]);
                setting.Channel19 = GetChannelAssignmentTextForOutput(19, listChData[18]);
                setting.Channel20 = GetChannelAssignmentTextForOutput(20, listChData[19]);
                setting.Channel21 = GetChannelAssignmentTextForOutput(21, listChData[20]);
                setting.Channel22 = GetChannelAssignmentTextForOutput(22, listChData[21]);
                setting.Channel23 = GetChannelAssignmentTextForOutput(23, listChData[22]);
                setting.Channel24 = GetChannelAssignmentTextForOutput(24, listChData[23]);
                setting.Channel25 = GetChannelAssignmentTextForOutput(25, listChData[24]);
                setting.Channel26 = GetChannelAssignmentTextForOutput(26, listChData[25]);
                setting.Channel27 = GetChannelAssignmentTextForOutput(27, listChData[26]);
                setting.Channel28 = GetChannelAssignmentTextForOutput(28, listChData[27]);
                setting.Channel29 = GetChannelAssignmentTextForOutput(29, listChData[28]);
                setting.Channel30 = GetChannelAssignmentTextForOutput(30, listChData[29]);
                setting.Channel31 = GetChannelAssignmentTextForOutput(31, listChData[30]);
                setting.Channel32 = GetChannelAssignmentTextForOutput(32, listChData[31]);
                setting.Channel33 = GetChannelAssignmentTextForOutput(33, listChData[32]);
                setting.Channel34 = GetChannelAssignmentTextForOutput(34, listChData[33]);
                setting.Channel35 = GetChannelAssignmentTextForOutput(35, listChData[34]);
                setting.Channel36 = GetChannelAssignmentTextForOutput(36, listChData[35]);
                setting.Channel37 = GetChannelAssignmentTextForOutput(37, listChData[36]);
                setting.Channel38 = GetChannelAssignmentTextForOutput(38, listChData[37]);
                setting.Channel39 = GetChannelAssignmentTextForOutput(39, listChData[38]);
                setting.Channel40 = GetChannelAssignmentTextForOutput(40, listChData[39]);
                setting.Channel41 = GetChannelAssignmentTextForOutput(41, listChData[40]);
                setting.Channel42 = GetChannelAssignmentTextForOutput(42, listChData[41]);
                setting.Channel43 = GetChannelAssignmentTextForOutput(43, listChData[42]);
                setting.Channel44 = GetChannelAssignmentTextForOutput(44, listChData[43]);
                setting.Channel45 = GetChannelAssignmentTextForOutput(45, listChData[44]);
                setting.Channel46 = GetChannelAssignmentTextForOutput(46, listChData[45]);
                setting.Channel47 = GetChannelAssignmentTextForOutput(47, listChData[46]);
                setting.Channel48 = GetChannelAssignmentTextForOutput(48, listChData[47]);
                setting.Channel49 = GetChannelAssignmentTextForOutput(49, listChData[48]);
                setting.Channel50 = GetChannelAssignmentTextForOutput(50, listChData[49]);
                setting.Channel51 = GetChannelAssignmentTextForOutput(51, listChData[50]);
                setting.Channel52 = GetChannelAssignmentTextForOutput(52, listChData[51]);
                setting.Channel53 = GetChannelAssignmentTextForOutput(53, listChData[52]);
                setting.Channel54 = GetChannelAssignmentTextForOutput(54, listChData[53]);
                setting.Channel55 = GetChannelAssignmentTextForOutput(55, listChData[54]);
                setting.Channel56 = GetChannelAssignmentTextForOutput(56, listChData[55]);
                setting.Channel57 = GetChannelAssignmentTextForOutput(57, listChData[56]);
                setting.Channel58 = GetChannelAssignmentTextForOutput(58, listChData[57]);
                setting.Channel59 = GetChannelAssignmentTextForOutput(59, listChData[58]);
                setting.Channel60 = GetChannelAssignmentTextForOutput(60, listChData[59]);
                setting.Channel61 = GetChannelAssignmentTextForOutput(61, listChData[60]);
                setting.Channel62 = GetChannelAssignmentTextForOutput(62, listChData[61]);
                setting.Channel63 = GetChannelAssignmentTextForOutput(63, listChData[62]);
                setting.Channel64 = GetChannelAssignmentTextForOutput(64, listChData[63]);
                setting.Channel65 = GetChannelAssignmentTextForOutput(65, listChData[64]);
                setting.Channel66 = GetChannelAssignmentTextForOutput(66, listChData[65]);
                setting.Channel67 = GetChannelAssignmentTextForOutput(67, listChData[66]);
                setting.Channel68 = GetChannelAssignmentTextForOutput(68, listChData[67]);
                setting.Channel69 = GetChannelAssignmentTextForOutput(69, listChData[68]);
                setting.Channel70 = GetChannelAssignmentTextForOutput(70, listChData[69]);
                setting.Channel71 = GetChannelAssignmentTextForOutput(71, listChData[70]);
                setting.Channel72 = GetChannelAssignmentTextForOutput(72, listChData[71]);
                setting.Channel73 = GetChannelAssignmentTextForOutput(73, listChData[72]);
                setting.Channel74 = GetChannelAssignmentTextForOutput(74, listChData[73]);
                setting.Channel75 = GetChannelAssignmentTextForOutput(75, listChData[74]);
                setting.Channel76 = GetChannelAssignmentTextForOutput(76, listChData[75]);
                setting.Channel77 = GetChannelAssignmentTextForOutput(77, listChData[76]);
                setting.Channel78 = GetChannelAssignmentTextForOutput(78, listChData[77]);
                setting.Channel79 = GetChannelAssignmentTextForOutput(79, listChData[78]);
                setting.Channel80 = GetChannelAssignmentTextForOutput(80, listChData[79]);
                setting.Channel81 = GetChannelAssignmentTextForOutput(81, listChData[80]);
                setting.Channel82 = GetChannelAssignmentTextForOutput(82, listChData[81]);
                setting.Channel83 = GetChannelAssignmentTextForOutput(83, listChData[82]);
                setting.Channel84 = GetChannelAssignmentTextForOutput(84, listChData[83]);
                setting.Channel85 = GetChannelAssignmentTextForOutput(85, listChData[84]);
                setting.Channel86 = GetChannelAssignmentTextForOutput(86, listChData[85]);
                setting.Channel87 = GetChannelAssignmentTextForOutput(87, listChData[86]);
                setting.Channel88 = GetChannelAssignmentTextForOutput(88, listChData[87]);
                setting.Channel89 = GetChannelAssignmentTextForOutput(89, listChData[88]);
                setting.Channel90 = GetChannelAssignmentTextForOutput(90, listChData[89]);
                setting.Channel91 = GetChannelAssignmentTextForOutput(91, listChData[90]);
                setting.Channel92 = GetChannelAssignmentTextForOutput(92, listChData[91]);
                setting.Channel93 = GetChannelAssignmentTextForOutput(93, listChData[92]);
                setting.Channel94 = GetChannelAssignmentTextForOutput(94, listChData[93]);
                setting.Channel95 = GetChannelAssignmentTextForOutput(95, listChData[94]);
                setting.Channel96 = GetChannelAssignmentTextForOutput(96, listChData[95]);
                setting.Channel97 = GetChannelAssignmentTextForOutput(97, listChData[96]);
                setting.Channel98 = GetChannelAssignmentTextForOutput(98, listChData[97]);
                setting.Channel99 = GetChannelAssignmentTextForOutput(99, listChData[98]);

                setting.SaveSetting();
            }

        }

        /// <summary>
        /// フォームの接続機器情報設定内容をTSV出力用のテキストとして取得する
        /// </summary>
        /// <param name="nCHNum">設定内容NO</param>
        /// <param name="chData">出力対象データ</param>
        private string GetChannelAssignmentTextForOutput(int nCHNum, CheckedChannelData chData)
        {
            string strChannelText = string.Empty;

            if (chData == null)
            {
                return strChannelText;
            }

            // Example: channel 7 with model "M", serial "S" and item "I" gives "C07\tM\tS\tI". D2
            // pads single digits to two, and null fields concatenate as empty text. Null data or a
            // number outside 1 to 99 gives an empty string.
            if (nCHNum >= 1 && nCHNum <= 99)
            {
                strChannelText = "C" + nCHNum.ToString("D2") + "\t";//0
                strChannelText = strChannelText + chData.strModel + "\t";//1
                strChannelText = strChannelText + chData.strSerial + "\t";//2
                strChannelText = strChannelText + chData.strItem;//3
            }
            else
            {
                return strChannelText;
            }

            return strChannelText;
        }
    }
}
