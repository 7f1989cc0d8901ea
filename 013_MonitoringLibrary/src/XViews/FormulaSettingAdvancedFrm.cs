/*
 * Builds a calculation formula as text, edits sixteen named constants "a" to "p", and keeps a
 * 99-row table that maps channels C01 to C99 to a model, serial and item. Formula buttons, preset
 * entries and grid double-clicks all insert tokens at the formula box's caret through
 * SetFormulaText, while a second keypad edits whichever constant box textboxLastActive points at.
 * On Load, constants are parsed from tab-separated "name\tvalue" strings into the text boxes, and
 * the grid's DataSet is built and then filled from "Cnn\tmodel\tserial\titem" strings. On OK the
 * formula is checked, the user may accept a failing formula, and both constants and channel rows
 * are written back to the settings. Channel rows change only through the selection dialog, the
 * manual dialog, SetApplyData or the clear menu items, each aimed at the top selected row.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Setting;
using BRILAVEL.GENNECT.One.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using CalcFormula = BRILAVEL.GENNECT.One.TimeSeries.Model.CalcFormula;

namespace MonitoringLibrary.XViews
{
    /// <summary>
    /// 高度な計算式設定フォーム
    /// </summary>
    public partial class FormulaSettingAdvancedFrm : Form
    {
        /// <summary>
        /// チャンネル定義表の最大チャンネル数
        /// </summary>
        private const int MAX_CHANNEL = 99;

        /// <summary>
        /// 呼び出し元から送られたキャレット位置情報
        /// </summary>
        public int nFormulaCursor;
        /// <summary>
        /// 呼び出し元から送られた選択文字数情報
        /// </summary>
        public int nFormulaSelectedLength;
        /// <summary>
        /// 最後にフォーカスがあった定数のテキストボックス
        /// </summary>
        private TextBox textboxLastActive = null;

        /// <summary>
        /// 定数用テキストボックスのコレクション
        /// </summary>
        private List<TextBox> listTextBoxComment = null;
        /// <summary>
        /// 定数名のリスト
        /// </summary>
        private List<String> listStrConstName = null;

        /// <summary>
        /// 選択チャンネルリスト
        /// </summary>
        private Dictionary<string, List<ChannelInfo>> mSelectedChannels;
        /// <summary>
        /// Exposes the dictionary given to the second constructor, by reference;
        /// DisplayChannelSetting hands it to FormulaSettingChannelFrm. With the parameterless
        /// constructor the backing field is never assigned, so it stays null.
        /// </summary>
        public Dictionary<string, List<ChannelInfo>> SelectedChannels => mSelectedChannels;

        #region constructor

        /// <summary>
        /// 高度な計算式設定フォームのデフォルトコンストラクタ
        /// </summary>
        public FormulaSettingAdvancedFrm()
        {
            // InitializeComponent must run first because every following line touches controls it
            // creates, and AccessConstantListSetting stores references to the sixteen constant
            // text boxes, which are null before this call.
            InitializeComponent();
            // Both caret fields start at the beginning of the formula until textBox_formula_Leave
            // records real values.
            this.nFormulaCursor = 0;
            this.nFormulaSelectedLength = 0;

            // Index 0 is the first of the sixteen resource-defined combo entries;
            // button_formula_input_Click inserts the text of whichever entry is selected when it
            // is pressed.
            comboBox_formula_select.SelectedIndex = 0;  // 基本関数をデフォルト選択しておく
            // Builds the parallel name and text box lists that LoadConstantData, CheckConstantName
            // and GetConstantTextForOutput index into; Load reads them, so they must exist before
            // the form is shown.
            AccessConstantListSetting();
            // The designer opens the constant page (index 0), so the button starts disabled;
            // tabControl1_Selected enables it only while the channel page is active.
            buttonChSetting.Enabled = false; //入力タブ選択時に変更する
        }

        /// <summary>
        /// 高度な計算式設定フォーム のコンストラクタ
        /// </summary>
        public FormulaSettingAdvancedFrm(Dictionary<string, List<ChannelInfo>> dicChannel)
        {
            // Same setup as the parameterless constructor, with the caller's channel dictionary
            // kept as well.
            InitializeComponent();
            this.nFormulaCursor = 0;
            this.nFormulaSelectedLength = 0;

            comboBox_formula_select.SelectedIndex = 0;  // 基本関数をデフォルト選択しておく
            // The dictionary reference is stored as given, so later changes by either side are
            // seen by both.
            this.mSelectedChannels = dicChannel;
            AccessConstantListSetting();
            buttonChSetting.Enabled = false; //入力タブ選択時に変更する
        }
        #endregion


        #region Event handler

        /// <summary>
        /// テキストボックスにフォーカスがなくなったときに発生するイベントハンドラ
        /// キャレット位置と選択文字数情報を記録しておく
        /// </summary>
        private void textBox_formula_Leave(object sender, EventArgs e)
        {
            // Records where the caret and selection were when focus left the formula box; these
            // public fields let a caller read the position, while SetFormulaText itself works from
            // the box's own current selection.
            this.nFormulaCursor = textBox_formula.SelectionStart;
            this.nFormulaSelectedLength = textBox_formula.SelectionLength;
        }

        #endregion

        #region private methods

        /// <summary>
        /// 計算式の追加
        /// </summary>
        public void SetFormulaText(string strText)
        {
            // The caret is read before insertion because assigning SelectedText replaces the
            // selection and moves the caret.
            int nSelectionStart = textBox_formula.SelectionStart;
            int nLength = strText.Length;

            // 文字列を挿入し、
            textBox_formula.SelectedText = strText;
            // Returns keyboard focus to the formula box after a button click took it; the caret
            // position is set after this call so it is the last change applied.
            textBox_formula.Focus();

            // カーソル位置を挿入した文字列の後にする
            if ((nSelectionStart + nLength) >= textBox_formula.TextLength)
            {
                // When the insertion reaches or passes the end, the caret goes to the end; e.g. an
                // empty box plus "ABS(" gives 0 + 4 >= 4, so the caret lands at 4.
                textBox_formula.SelectionStart = textBox_formula.TextLength;
            }
            else
            {
                // Otherwise the caret sits right after the inserted text; e.g. "ABCD" with "BC"
                // selected (start 1) and "+" inserted becomes "A+D", and 1 + 1 puts the caret at
                // 2, before "D".
                textBox_formula.SelectionStart = nSelectionStart + nLength;
            }
        }

        /// <summary>
        /// 計算式の取得
        /// </summary>
        public string GetFormulaText()
        {
            // Returns the raw text with no checking; only buttonOK_Click runs the formula check.
            return textBox_formula.Text;
        }

        /// <summary>
        /// 計算式名を設定
        /// </summary>
        public void SetFomulaName(string strText)
        {
            // Writes into label_formula, not label_FormulaName, so the caller's name appears next
            // to the formula box.
            label_formula.Text = strText;
        }

        /// <summary>
        /// チャンネル名を設定
        /// </summary>
        /// <param name="strCHName">チャンネル名("C01"のような"C"＋"01"～"99"の文字列)</param>
        public void SetChannelName(string strCHName)
        {
            // Channel names reach the formula through the same caret insertion as typed tokens;
            // e.g. double-clicking the fifth grid row inserts "C05".
            SetFormulaText(strCHName);
        }


        /// <summary>
        /// 定数名を設定
        /// </summary>
        /// <param name="strConst">定数名("aから"p"のいずれか)</param>
        public void SetConstantName(string strConst)
        {
            // 計算式の文字列の挿入位置は呼び出し時に挿入する位置に変更する
            SetFormulaText(strConst);
        }

        /// <summary>
        /// 定数値を設定
        /// </summary>
        /// <param name="strConst">定数値(数値)</param>
        public void SetConstantValue(string strConst)
        {
            // With no target box chosen yet, keypad presses are ignored; the target is set by
            // entering a constant box or pressing its letter button.
            if (this.textboxLastActive != null)
            {
                // Any exception from the text box is swallowed, leaving the value as it stood when
                // the exception occurred.
                try
                {
                    // テキストボックスにフォーカスがある場合、
                    // 文字列を挿入する位置をテキストボックスにすりかえる
                    this.textboxLastActive.SelectedText = strConst;
                    // Focus moves to the constant box so the user sees the value being edited.
                    this.textboxLastActive.Focus();
                    // The caret goes to the end of the value, not just after the inserted
                    // character; e.g. "12" with the caret at 1 and "5" inserted becomes "152" with
                    // the caret at 3.
                    this.textboxLastActive.SelectionStart = this.textboxLastActive.TextLength;
                }
                catch
                {
                    // 何もしない
                }
            }
        }

        /// <summary>
        /// チャンネル定義表の初期化を行う
        /// </summary>
        private void InitializeChannelAssignmentView()
        {
            // データテーブルの初期化
            DataSet ds = new DataSet();
            // The table lives in a DataSet that becomes the grid's DataSource; other methods
            // recover it by casting DataSource back to DataSet and reading the "Assignment" table,
            // so these names must stay in step.
            DataTable dt = ds.Tables.Add("Assignment");
            // Three string columns in the order GetChannelAssignmentTextForOutput writes them
            // after the channel label.
            dt.Columns.Add("Model");
            dt.Columns.Add("Serial");
            dt.Columns.Add("Item");

            // Exactly 99 rows are created, one per channel, so row n always stands for channel
            // C(n+1); the grid does not let users add or delete rows.
            for (int i = 0; i < MAX_CHANNEL; i++)
            {
                DataRow dr = dt.NewRow();
                // Empty strings keep every cell a string, which the (string) casts in
                // DisplayChannelManualSetting depend on.
                dr["Model"] = "";
                dr["Serial"] = "";
                dr["Item"] = "";
                dt.Rows.Add(dr);
            }
            // DataMember selects the "Assignment" table; the grid builds its columns from it,
            // which is what the loop below visits.
            dataGridView1.DataSource = ds;
            dataGridView1.DataMember = "Assignment";
            foreach (DataGridViewColumn col in dataGridView1.Columns)
            {
                // Sorting is turned off so grid row indices keep matching table rows; handlers
                // turn e.RowIndex directly into a channel number and a table row.
                col.SortMode = DataGridViewColumnSortMode.NotSortable;
            }
            // Users cannot type into cells; values change only through the selection and manual
            // dialogs, the clear menu items or SetApplyData.
            dataGridView1.EditMode = DataGridViewEditMode.EditProgrammatically;
            // Full-row selection with a single selection means GetTopIndexForSelectedRows sees
            // cells from at most one row.
            dataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            dataGridView1.MultiSelect = false;
            dataGridView1.AllowUserToResizeRows = false;
        }

        #endregion

        #region 関数ボタンイベント処理
        /// <summary>
        /// Each function button inserts only the name and an opening parenthesis; arguments and the
        /// closing parenthesis are added afterwards by typing or with the operator buttons.
        /// </summary>
        private void button_ABS_Click(object sender, EventArgs e)
        {
            SetFormulaText("ABS(");
        }

        private void button_EXP_Click(object sender, EventArgs e)
        {
            SetFormulaText("EXP(");
        }

        private void button_LOG_Click(object sender, EventArgs e)
        {
            SetFormulaText("LOG(");
        }

        private void button_LN_Click(object sender, EventArgs e)
        {
            SetFormulaText("LN(");
        }

        private void button_SQR_Click(object sender, EventArgs e)
        {
            SetFormulaText("SQR(");
        }

        private void button_CBR_Click(object sender, EventArgs e)
        {
            SetFormulaText("CBR(");
        }

        private void button_PWR_Click(object sender, EventArgs e)
        {
            SetFormulaText("PWR(");
        }

        private void button_SIN_Click(object sender, EventArgs e)
        {
            SetFormulaText("SIN(");
        }

        private void button_COS_Click(object sender, EventArgs e)
        {
            SetFormulaText("COS(");
        }

        private void button_TAN_Click(object sender, EventArgs e)
        {
            SetFormulaText("TAN(");
        }

        private void button_ASIN_Click(object sender, EventArgs e)
        {
            SetFormulaText("ASIN(");
        }

        private void button_ACOS_Click(object sender, EventArgs e)
        {
            SetFormulaText("ACOS(");
        }

        private void button_ATAN_Click(object sender, EventArgs e)
        {
            SetFormulaText("ATAN(");
        }

        /// <summary>
        /// Inserts the name and an opening parenthesis like the other function buttons; any
        /// separator between arguments comes from button_comma.
        /// </summary>
        private void button_ATAN2_Click(object sender, EventArgs e)
        {
            SetFormulaText("ATAN2(");
        }

        private void button_FLOOR_Click(object sender, EventArgs e)
        {
            SetFormulaText("FLOOR(");
        }

        private void button_CEIL_Click(object sender, EventArgs e)
        {
            SetFormulaText("CEIL(");
        }

        private void button_ROUND_Click(object sender, EventArgs e)
        {
            SetFormulaText("ROUND(");
        }
        #endregion

        #region 数字ボタンイベント処理

        /// <summary>
        /// Digit buttons insert one character at the caret through SetFormulaText, replacing any
        /// selected text.
        /// </summary>
        private void button_num0_Click(object sender, EventArgs e)
        {
            SetFormulaText("0");
        }

        private void button_num1_Click(object sender, EventArgs e)
        {
            SetFormulaText("1");
        }

        private void button_num2_Click(object sender, EventArgs e)
        {
            SetFormulaText("2");
        }

        private void button_num3_Click(object sender, EventArgs e)
        {
            SetFormulaText("3");
        }

        private void button_num4_Click(object sender, EventArgs e)
        {
            SetFormulaText("4");
        }

        private void button_num5_Click(object sender, EventArgs e)
        {
            SetFormulaText("5");
        }

        private void button_num6_Click(object sender, EventArgs e)
        {
            SetFormulaText("6");
        }

        private void button_num7_Click(object sender, EventArgs e)
        {
            SetFormulaText("7");
        }

        private void button_num8_Click(object sender, EventArgs e)
        {
            SetFormulaText("8");
        }

        private void button_num9_Click(object sender, EventArgs e)
        {
            SetFormulaText("9");
        }

        /// <summary>
        /// Parentheses are inserted singly; nothing checks that they balance until the OK button
        /// runs the formula check.
        /// </summary>
        private void button_parenthesis_L_Click(object sender, EventArgs e)
        {
            SetFormulaText("(");
        }

        private void button_parenthesis_R_Click(object sender, EventArgs e)
        {
            SetFormulaText(")");
        }
        /// <summary>
        /// Inserts a decimal point with no check for a second point in the same number.
        /// </summary>
        private void button_period_Click(object sender, EventArgs e)
        {
            SetFormulaText(".");
        }

        /// <summary>
        /// Inserts a bare "E" next to the digits, as in 1.5E3; Load gives this button its own
        /// tooltip text.
        /// </summary>
        private void button_exponent_Click(object sender, EventArgs e)
        {
            SetFormulaText("E");
        }

        /// <summary>
        /// Operator buttons insert their single character at the caret, the same way the digit
        /// buttons do.
        /// </summary>
        private void button_plus_Click(object sender, EventArgs e)
        {
            SetFormulaText("+");
        }

        private void button_minus_Click(object sender, EventArgs e)
        {
            SetFormulaText("-");
        }

        private void button_multiplied_Click(object sender, EventArgs e)
        {
            SetFormulaText("*");
        }

        private void button_divided_Click(object sender, EventArgs e)
        {
            SetFormulaText("/");
        }

        /// <summary>
        /// Inserts a comma at the caret, e.g. to separate the arguments of a function.
        /// </summary>
        private void button_comma_Click(object sender, EventArgs e)
        {
            SetFormulaText(",");
        }

        private void button_space_Click(object sender, EventArgs e)
        {
            SetFormulaText(" ");
        }

        /// <summary>
        /// Backspace for the formula box, working on the box's current selection and caret rather
        /// than on the recorded nFormulaCursor.
        /// </summary>
        private void button_BS_Click(object sender, EventArgs e)
        {
            if (this.textBox_formula.SelectionLength > 0)
            {
                // A selection is removed as one piece, whatever its length.
                this.textBox_formula.Text = this.textBox_formula.Text.Remove(this.textBox_formula.SelectionStart, this.textBox_formula.SelectionLength);
            }
            else if (this.textBox_formula.SelectionStart > 0)
            {
                // Steps the caret back before deleting, so the removed character is the one left
                // of the caret; e.g. "COS(" with the caret at 4 becomes "COS" with the caret at 3.
                // At position 0 with no selection nothing is removed.
                this.textBox_formula.SelectionStart--;
                int nSelectionStart = this.textBox_formula.SelectionStart;
                this.textBox_formula.Text = this.textBox_formula.Text.Remove(nSelectionStart, 1);
                // Restores the caret after Text is replaced, keeping it where the deleted
                // character was.
                this.textBox_formula.SelectionStart = nSelectionStart;
            }

            // Focus goes back to the formula box after the button click.
            this.textBox_formula.Focus();
        }

        /// <summary>
        /// Forward delete for the formula box: a selection is removed whole, otherwise the
        /// character right of the caret.
        /// </summary>
        private void button_DEL_Click(object sender, EventArgs e)
        {
            if (this.textBox_formula.SelectionLength > 0)
            {
                this.textBox_formula.Text = this.textBox_formula.Text.Remove(this.textBox_formula.SelectionStart, this.textBox_formula.SelectionLength);
            }
            else if (this.textBox_formula.TextLength > 0)
            {
                int nSelectionStart = this.textBox_formula.SelectionStart;
                // At the end of the text nothing lies to the right, so nothing is removed; e.g.
                // "ABC" with the caret at 1 becomes "AC" with the caret still at 1.
                if (nSelectionStart < this.textBox_formula.TextLength)
                {
                    this.textBox_formula.Text = this.textBox_formula.Text.Remove(nSelectionStart, 1);
                    this.textBox_formula.SelectionStart = nSelectionStart;
                }
            }

            this.textBox_formula.Focus();
        }

        private void button_clear_Click(object sender, EventArgs e)
        {
            // Clears the whole formula without asking for confirmation.
            textBox_formula.Clear();
            textBox_formula.Focus();
        }

        #endregion

        /// <summary>
        /// Inserts the full text of the selected preset at the caret, so a preset can be merged
        /// into existing text rather than replacing it.
        /// </summary>
        private void button_formula_input_Click(object sender, EventArgs e)
        {
            // コンボボックスで選択中の計算式を出力
            string strFormula = comboBox_formula_select.SelectedItem.ToString();
            SetFormulaText(strFormula);
        }

        private void buttonOK_Click(object sender, EventArgs e)
        {
            bool isError = false;
            // 計算式チェック
            try
            {
                // The second argument 0 is passed as it stands; only FormulaException marks the
                // formula as invalid, and any other exception leaves this handler unhandled.
                CalcFormula.Check.Formura(textBox_formula.Text, 0);
            }
            catch (CalcFormula.FormulaException)
            {
                isError = true;
            }

            // エラーかどうかを判断し、エラーの場合はメッセージを表示する
            if (isError)
            {
                // OK accepts the formula despite the failed check and saving continues; Cancel
                // returns with the dialog still open and nothing saved.
                DialogResult nResult = MessageBox.Show(Properties.Resources.Msg_Formula_Error_Warning, Properties.Resources.Msg_Formula_Msg_Caption, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1);
                if (nResult == DialogResult.Cancel)
                    return;
            }

            // Constants are saved before the channel table; each method loads and saves the
            // settings on its own, and skips saving if loading returns null.
            SaveConstantData();
            SaveChannelAssignmentData();

            // Setting DialogResult on a modally shown form closes it and reports OK, after which
            // the caller can read GetFormulaText.
            DialogResult = DialogResult.OK;
        }

        private void buttonCancel_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// 高度な計算式設定のロード
        /// </summary>
        private void FormulaSettingAdvanced_Load(object sender, EventArgs e)
        {
            // Load order matters: the constructor already listed the constant boxes, so
            // LoadConstantData can fill them here, and the grid's table must be built before
            // LoadChannelAssignmentData writes into its rows.
            LoadConstantData();

            InitializeChannelAssignmentView();
            LoadChannelAssignmentData();

            // ツールチップを設定
            toolTip1.SetToolTip(this.button_ABS, Properties.Resources.Msg_Formula_Fn_ABS);
            // These calls replace the designer's tooltips for the function buttons and the
            // exponent button with resource messages.
            toolTip1.SetToolTip(this.button_EXP, Properties.Resources.Msg_Formula_Fn_EXP);
            toolTip1.SetToolTip(this.button_LOG, Properties.Resources.Msg_Formula_Fn_LOG);
            toolTip1.SetToolTip(this.button_LN, Properties.Resources.Msg_Formula_Fn_LN);
            toolTip1.SetToolTip(this.button_SQR, Properties.Resources.Msg_Formula_Fn_SQR);
            toolTip1.SetToolTip(this.button_CBR, Properties.Resources.Msg_Formula_Fn_CBR);
            toolTip1.SetToolTip(this.button_PWR, Properties.Resources.Msg_Formula_Fn_PWR);
            toolTip1.SetToolTip(this.button_SIN, Properties.Resources.Msg_Formula_Fn_SIN);
            toolTip1.SetToolTip(this.button_COS, Properties.Resources.Msg_Formula_Fn_COS);
            toolTip1.SetToolTip(this.button_TAN, Properties.Resources.Msg_Formula_Fn_TAN);
            toolTip1.SetToolTip(this.button_ASIN, Properties.Resources.Msg_Formula_Fn_ASIN);
            toolTip1.SetToolTip(this.button_ACOS, Properties.Resources.Msg_Formula_Fn_ACOS);
            toolTip1.SetToolTip(this.button_ATAN, Properties.Resources.Msg_Formula_Fn_ATAN);
            toolTip1.SetToolTip(this.button_ATAN2, Properties.Resources.Msg_Formula_Fn_ATAN2);
            toolTip1.SetToolTip(this.button_FLOOR, Properties.Resources.Msg_Formula_Fn_FLOOR);
            toolTip1.SetToolTip(this.button_CEIL, Properties.Resources.Msg_Formula_Fn_CEIL);
            toolTip1.SetToolTip(this.button_ROUND, Properties.Resources.Msg_Formula_Fn_ROUND);
            toolTip1.SetToolTip(this.button_exponent, Properties.Resources.Msg_Formula_Btn_Exp);

            // Index 1 is the channel page, the second page added to tabControl1, so the form opens
            // on the channel table.
            tabControl1.SelectedIndex = 1;
        }
        #region 定数ボタンイベント処理
        /// <summary>
        /// Constant letter button: inserts the name into the formula, then makes the matching text
        /// box the target of the constant keypad.
        /// </summary>
        private void button_a_Click(object sender, EventArgs e)
        {
            SetConstantName("a");
            // Assigned after the insertion, so keypad presses now edit textBox_a while focus stays
            // in the formula box.
            this.textboxLastActive = this.textBox_a;
        }

        private void button_b_Click(object sender, EventArgs e)
        {
            SetConstantName("b");
            this.textboxLastActive = this.textBox_b;
        }

        private void button_c_Click(object sender, EventArgs e)
        {
            SetConstantName("c");
            this.textboxLastActive = this.textBox_c;
        }

        private void button_d_Click(object sender, EventArgs e)
        {
            SetConstantName("d");
            this.textboxLastActive = this.textBox_d;
        }

        private void button_e_Click(object sender, EventArgs e)
        {
            SetConstantName("e");
            this.textboxLastActive = this.textBox_e;
        }

        private void button_f_Click(object sender, EventArgs e)
        {
            SetConstantName("f");
            this.textboxLastActive = this.textBox_f;
        }

        private void button_g_Click(object sender, EventArgs e)
        {
            SetConstantName("g");
            this.textboxLastActive = this.textBox_g;
        }

        private void button_h_Click(object sender, EventArgs e)
        {
            SetConstantName("h");
            this.textboxLastActive = this.textBox_h;
        }

        private void button_i_Click(object sender, EventArgs e)
        {
            SetConstantName("i");
            this.textboxLastActive = this.textBox_i;
        }

        private void button_j_Click(object sender, EventArgs e)
        {
            SetConstantName("j");
            this.textboxLastActive = this.textBox_j;
        }

        private void button_k_Click(object sender, EventArgs e)
        {
            SetConstantName("k");
            this.textboxLastActive = this.textBox_k;
        }

        private void button_l_Click(object sender, EventArgs e)
        {
            SetConstantName("l");
            this.textboxLastActive = this.textBox_l;
        }

        private void button_m_Click(object sender, EventArgs e)
        {
            SetConstantName("m");
            this.textboxLastActive = this.textBox_m;
        }

        private void button_n_Click(object sender, EventArgs e)
        {
            SetConstantName("n");
            this.textboxLastActive = this.textBox_n;
        }

        private void button_o_Click(object sender, EventArgs e)
        {
            SetConstantName("o");
            this.textboxLastActive = this.textBox_o;
        }

        /// <summary>
        /// Last of the sixteen letter buttons; each follows the same pattern of inserting the name
        /// and retargeting the keypad.
        /// </summary>
        private void button_p_Click(object sender, EventArgs e)
        {
            SetConstantName("p");
            this.textboxLastActive = this.textBox_p;
        }

        /// <summary>
        /// 定数設定の読込
        /// </summary>
        private void LoadConstantData()
        {
            // 定数を一時保管するリストの確保
            List<string> listConstant = new List<string>();
            // Sixteen slots for "a" through "p", prefilled with empty strings so that a missing
            // settings object leaves every slot parsable.
            int nCH = 0;
            for (nCH = 0; nCH < 16; nCH++)
            {
                listConstant.Add("");
            }

            // If LoadSetting returns null, every slot stays empty and no box changes.
            var appSetting = GennectOneCommonAppChannelSetting.LoadSetting();
            if (appSetting != null)
            {
                // Slots follow the setting properties in order, but the name stored inside each
                // string, not the slot, decides which box is filled.
                listConstant[0] = appSetting.Constant_a;
                listConstant[1] = appSetting.Constant_b;
                listConstant[2] = appSetting.Constant_c;
                listConstant[3] = appSetting.Constant_d;
                listConstant[4] = appSetting.Constant_e;
                listConstant[5] = appSetting.Constant_f;
                listConstant[6] = appSetting.Constant_g;
                listConstant[7] = appSetting.Constant_h;
                listConstant[8] = appSetting.Constant_i;
                listConstant[9] = appSetting.Constant_j;
                listConstant[10] = appSetting.Constant_k;
                listConstant[11] = appSetting.Constant_l;
                listConstant[12] = appSetting.Constant_m;
                listConstant[13] = appSetting.Constant_n;
                listConstant[14] = appSetting.Constant_o;
                listConstant[15] = appSetting.Constant_p;
            }

            for (nCH = 0; nCH < 16; nCH++)
            {
                // 取得できない場合は、処理を行わない
                if (listConstant[nCH] != null)
                {
                    // Each stored value is "name\tvalue", the format GetConstantTextForOutput
                    // produces; e.g. "c\t2.5" splits into "c" and "2.5".
                    string[] listLine = listConstant[nCH].Split('\t');
                    int nIndex = 0;
                    for (int i = 0; i < 2; i++)
                    {
                        // Stops when the string has fewer fields; "c" alone sets nothing, and
                        // fields after the second are never read.
                        if (listLine.Length <= i) break;

                        // 定数名テキスト
                        if (i == 0)
                        {
                            // The index comes from the stored name; e.g. "b\t3" found in the
                            // Constant_a slot fills textBox_b, and an empty or unknown name gives
                            // -1 and skips the entry.
                            nIndex = CheckConstantName(listLine[0]);
                            if (nIndex < 0)
                            {
                                break;
                            }
                            else if (nIndex >= 16)
                            {
                                break;
                            }
                        }
                        // 定数設定テキスト
                        else
                        {
                            // Reached only when i is 1, with nIndex set in the pass where i was 0.
                            SetConstantText(nIndex, listLine[i]);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// 定数設定の保存
        /// </summary>
        private void SaveConstantData()
        {
            // Reloads the settings and overwrites all sixteen constant properties with the current
            // box contents; nothing is written if loading returns null.
            var appSetting = GennectOneCommonAppChannelSetting.LoadSetting();
            if (appSetting != null)
            {
                // e.g. textBox_a holding "-1.5" stores "a\t-1.5", and an empty box stores "a\t",
                // which loads back as an empty value.
                appSetting.Constant_a = GetConstantTextForOutput(0);
                appSetting.Constant_b = GetConstantTextForOutput(1);
                appSetting.Constant_c = GetConstantTextForOutput(2);
                appSetting.Constant_d = GetConstantTextForOutput(3);
                appSetting.Constant_e = GetConstantTextForOutput(4);
                appSetting.Constant_f = GetConstantTextForOutput(5);
                appSetting.Constant_g = GetConstantTextForOutput(6);
                appSetting.Constant_h = GetConstantTextForOutput(7);
                appSetting.Constant_i = GetConstantTextForOutput(8);
                appSetting.Constant_j = GetConstantTextForOutput(9);
                appSetting.Constant_k = GetConstantTextForOutput(10);
                appSetting.Constant_l = GetConstantTextForOutput(11);
                appSetting.Constant_m = GetConstantTextForOutput(12);
                appSetting.Constant_n = GetConstantTextForOutput(13);
                appSetting.Constant_o = GetConstantTextForOutput(14);
                appSetting.Constant_p = GetConstantTextForOutput(15);
                // Saved once, after all sixteen properties are assigned.
                appSetting.SaveSetting();
            }
        }

        /// <summary>
        /// チャンネル定義表設定の読込
        /// </summary>
        private void LoadChannelAssignmentData()
        {
            // チャンネル定義表設定文字列を一時保管するリストの確保
            List<string> listChAssignment = new List<string>();
            // Same slot layout as the constants: 99 entries for C01 to C99, empty by default.
            int nCH = 0;
            for (nCH = 0; nCH < MAX_CHANNEL; nCH++)
            {
                listChAssignment.Add("");
            }

            var appSetting = GennectOneCommonAppChannelSetting.LoadSetting();
            if (appSetting != null)
            {
                // Slot n holds the Channel property numbered n + 1.
                listChAssignment[0] = appSetting.Channel01;
                listChAssignment[1] = appSetting.Channel02;
                listChAssignment[2] = appSetting.Channel03;
                listChAssignment[3] = appSetting.Channel04;
                listChAssignment[4] = appSetting.Channel05;
                listChAssignment[5] = appSetting.Channel06;
                listChAssignment[6] = appSetting.Channel07;
                listChAssignment[7] = appSetting.Channel08;
                listChAssignment[8] = appSetting.Channel09;
                listChAssignment[9] = appSetting.Channel10;
                listChAssignment[10] = appSetting.Channel11;
                listChAssignment[11] = appSetting.Channel12;
                listChAssignment[12] = appSetting.Channel13;
                listChAssignment[13] = appSetting.Channel14;
                listChAssignment[14] = appSetting.Channel15;
                listChAssignment[15] = appSetting.Channel16;
                listChAssignment[16] = appSetting.Channel17;
                listChAssignment[17] = appSetting.Channel18;
                listChAssignment[18] = appSetting.Channel19;
                listChAssignment[19] = appSetting.Channel20;
                listChAssignment[20] = appSetting.Channel21;
                listChAssignment[21] = appSetting.Channel22;
                listChAssignment[22] = appSetting.Channel23;
                listChAssignment[23] = appSetting.Channel24;
                listChAssignment[24] = appSetting.Channel25;
                listChAssignment[25] = appSetting.Channel26;
                listChAssignment[26] = appSetting.Channel27;
                listChAssignment[27] = appSetting.Channel28;
                listChAssignment[28] = appSetting.Channel29;
                listChAssignment[29] = appSetting.Channel30;
                listChAssignment[30] = appSetting.Channel31;
                listChAssignment[31] = appSetting.Channel32;
                listChAssignment[32] = appSetting.Channel33;
                listChAssignment[33] = appSetting.Channel34;
                listChAssignment[34] = appSetting.Channel35;
                listChAssignment[35] = appSetting.Channel36;
                listChAssignment[36] = appSetting.Channel37;
                listChAssignment[37] = appSetting.Channel38;
                listChAssignment[38] = appSetting.Channel39;
                listChAssignment[39] = appSetting.Channel40;
                listChAssignment[40] = appSetting.Channel41;
                listChAssignment[41] = appSetting.Channel42;
                listChAssignment[42] = appSetting.Channel43;
                listChAssignment[43] = appSetting.Channel44;
                listChAssignment[44] = appSetting.Channel45;
                listChAssignment[45] = appSetting.Channel46;
                listChAssignment[46] = appSetting.Channel47;
                listChAssignment[47] = appSetting.Channel48;
                listChAssignment[48] = appSetting.Channel49;
                listChAssignment[49] = appSetting.Channel50;
                listChAssignment[50] = appSetting.Channel51;
                listChAssignment[51] = appSetting.Channel52;
                listChAssignment[52] = appSetting.Channel53;
                listChAssignment[53] = appSetting.Channel54;
                listChAssignment[54] = appSetting.Channel55;
                listChAssignment[55] = appSetting.Channel56;
                listChAssignment[56] = appSetting.Channel57;
                listChAssignment[57] = appSetting.Channel58;
                listChAssignment[58] = appSetting.Channel59;
                listChAssignment[59] = appSetting.Channel60;
                listChAssignment[60] = appSetting.Channel61;
                listChAssignment[61] = appSetting.Channel62;
                listChAssignment[62] = appSetting.Channel63;
                listChAssignment[63] = appSetting.Channel64;
                listChAssignment[64] = appSetting.Channel65;
                listChAssignment[65] = appSetting.Channel66;
                listChAssignment[66] = appSetting.Channel67;
                listChAssignment[67] = appSetting.Channel68;
                listChAssignment[68] = appSetting.Channel69;
                listChAssignment[69] = appSetting.Channel70;
                listChAssignment[70] = appSetting.Channel71;
                listChAssignment[71] = appSetting.Channel72;
                listChAssignment[72] = appSetting.Channel73;
                listChAssignment[73] = appSetting.Channel74;
                listChAssignment[74] = appSetting.Channel75;
                listChAssignment[75] = appSetting.Channel76;
                listChAssignment[76] = appSetting.Channel77;
                listChAssignment[77] = appSetting.Channel78;
                listChAssignment[78] = appSetting.Channel79;
                listChAssignment[79] = appSetting.Channel80;
                listChAssignment[80] = appSetting.Channel81;
                listChAssignment[81] = appSetting.Channel82;
                listChAssignment[82] = appSetting.Channel83;
                listChAssignment[83] = appSetting.Channel84;
                listChAssignment[84] = appSetting.Channel85;
                listChAssignment[85] = appSetting.Channel86;
                listChAssignment[86] = appSetting.Channel87;
                listChAssignment[87] = appSetting.Channel88;
                listChAssignment[88] = appSetting.Channel89;
                listChAssignment[89] = appSetting.Channel90;
                listChAssignment[90] = appSetting.Channel91;
                listChAssignment[91] = appSetting.Channel92;
                listChAssignment[92] = appSetting.Channel93;
                listChAssignment[93] = appSetting.Channel94;
                listChAssignment[94] = appSetting.Channel95;
                listChAssignment[95] = appSetting.Channel96;
                listChAssignment[96] = appSetting.Channel97;
                listChAssignment[97] = appSetting.Channel98;
                listChAssignment[98] = appSetting.Channel99;
            }

            for (nCH = 0; nCH < MAX_CHANNEL; nCH++)
            {
                // 取得できない場合は、処理を行わない
                if (listChAssignment[nCH] != null)
                {
                    // Expected format "Cnn\tmodel\tserial\titem", as written by
                    // GetChannelAssignmentTextForOutput.
                    string[] listLine = listChAssignment[nCH].Split('\t');
                    int nCHnum = 0;
                    for (int i = 0; i < 4; i++)
                    {
                        // An empty setting splits into one empty field, so it fails the label
                        // match and the row keeps its empty values.
                        if (listLine.Length <= i) break;

                        // チャンネルテキスト
                        if (i == 0)
                        {
                            // The label must match the slot's own channel; e.g. slot 4 needs
                            // "C05", with surrounding spaces trimmed. On a mismatch nCHnum stays 0
                            // and the remaining fields are ignored.
                            string strCH = "C" + (nCH + 1).ToString("D2");
                            if (listLine[0].Trim().Equals(strCH))
                            {
                                nCHnum = nCH + 1;
                            }
                        }
                        // チャンネル情報テキスト
                        else
                        {
                            // Field i goes to column i - 1: 1 is Model, 2 is Serial, 3 is Item;
                            // e.g. "C05\tM\tS\tI" fills row 4 with M, S and I.
                            if (nCHnum > 0 && nCHnum < (MAX_CHANNEL + 1))
                            {
                                SetChannelAssignmentTabel(nCHnum, i - 1, listLine[i]);
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// チャンネル定義表設定の保存
        /// </summary>
        private void SaveChannelAssignmentData()
        {
            // Mirrors LoadChannelAssignmentData: all 99 Channel properties are overwritten from
            // the grid's table, then saved once.
            var appSetting = GennectOneCommonAppChannelSetting.LoadSetting();
            if (appSetting != null)
            {
                // e.g. channel 1 with all cells empty writes "C01\t\t\t", which loads back into an
                // empty row.
                appSetting.Channel01 = GetChannelAssignmentTextForOutput(1);
                appSetting.Channel02 = GetChannelAssignmentTextForOutput(2);
                appSetting.Channel03 = GetChannelAssignmentTextForOutput(3);
                appSetting.Channel04 = GetChannelAssignmentTextForOutput(4);
                appSetting.Channel05 = GetChannelAssignmentTextForOutput(5);
                appSetting.Channel06 = GetChannelAssignmentTextForOutput(6);
                appSetting.Channel07 = GetChannelAssignmentTextForOutput(7);
                appSetting.Channel08 = GetChannelAssignmentTextForOutput(8);
                appSetting.Channel09 = GetChannelAssignmentTextForOutput(9);
                appSetting.Channel10 = GetChannelAssignmentTextForOutput(10);
                appSetting.Channel11 = GetChannelAssignmentTextForOutput(11);
                appSetting.Channel12 = GetChannelAssignmentTextForOutput(12);
                appSetting.Channel13 = GetChannelAssignmentTextForOutput(13);
                appSetting.Channel14 = GetChannelAssignmentTextForOutput(14);
                appSetting.Channel15 = GetChannelAssignmentTextForOutput(15);
                appSetting.Channel16 = GetChannelAssignmentTextForOutput(16);
                appSetting.Channel17 = GetChannelAssignmentTextForOutput(17);
                appSetting.Channel18 = GetChannelAssignmentTextForOutput(18);
                appSetting.Channel19 = GetChannelAssignmentTextForOutput(19);
                appSetting.Channel20 = GetChannelAssignmentTextForOutput(20);
                appSetting.Channel21 = GetChannelAssignmentTextForOutput(21);
                appSetting.Channel22 = GetChannelAssignmentTextForOutput(22);
                appSetting.Channel23 = GetChannelAssignmentTextForOutput(23);
                appSetting.Channel24 = GetChannelAssignmentTextForOutput(24);
                appSetting.Channel25 = GetChannelAssignmentTextForOutput(25);
                appSetting.Channel26 = GetChannelAssignmentTextForOutput(26);
                appSetting.Channel27 = GetChannelAssignmentTextForOutput(27);
                appSetting.Channel28 = GetChannelAssignmentTextForOutput(28);
                appSetting.Channel29 = GetChannelAssignmentTextForOutput(29);
                appSetting.Channel30 = GetChannelAssignmentTextForOutput(30);
                appSetting.Channel31 = GetChannelAssignmentTextForOutput(31);
                appSetting.Channel32 = GetChannelAssignmentTextForOutput(32);
                appSetting.Channel33 = GetChannelAssignmentTextForOutput(33);
                appSetting.Channel34 = GetChannelAssignmentTextForOutput(34);
                appSetting.Channel35 = GetChannelAssignmentTextForOutput(35);
                appSetting.Channel36 = GetChannelAssignmentTextForOutput(36);
                appSetting.Channel37 = GetChannelAssignmentTextForOutput(37);
                appSetting.Channel38 = GetChannelAssignmentTextForOutput(38);
                appSetting.Channel39 = GetChannelAssignmentTextForOutput(39);
                appSetting.Channel40 = GetChannelAssignmentTextForOutput(40);
                appSetting.Channel41 = GetChannelAssignmentTextForOutput(41);
                appSetting.Channel42 = GetChannelAssignmentTextForOutput(42);
                appSetting.Channel43 = GetChannelAssignmentTextForOutput(43);
                appSetting.Channel44 = GetChannelAssignmentTextForOutput(44);
                appSetting.Channel45 = GetChannelAssignmentTextForOutput(45);
                appSetting.Channel46 = GetChannelAssignmentTextForOutput(46);
                appSetting.Channel47 = GetChannelAssignmentTextForOutput(47);
                appSetting.Channel48 = GetChannelAssignmentTextForOutput(48);
                appSetting.Channel49 = GetChannelAssignmentTextForOutput(49);
                appSetting.Channel50 = GetChannelAssignmentTextForOutput(50);
                appSetting.Channel51 = GetChannelAssignmentTextForOutput(51);
                appSetting.Channel52 = GetChannelAssignmentTextForOutput(52);
                appSetting.Channel53 = GetChannelAssignmentTextForOutput(53);
                appSetting.Channel54 = GetChannelAssignmentTextForOutput(54);
                appSetting.Channel55 = GetChannelAssignmentTextForOutput(55);
                appSetting.Channel56 = GetChannelAssignmentTextForOutput(56);
                appSetting.Channel57 = GetChannelAssignmentTextForOutput(57);
                appSetting.Channel58 = GetChannelAssignmentTextForOutput(58);
                appSetting.Channel59 = GetChannelAssignmentTextForOutput(59);
                appSetting.Channel60 = GetChannelAssignmentTextForOutput(60);
                appSetting.Channel61 = GetChannelAssignmentTextForOutput(61);
                appSetting.Channel62 = GetChannelAssignmentTextForOutput(62);
                appSetting.Channel63 = GetChannelAssignmentTextForOutput(63);
                appSetting.Channel64 = GetChannelAssignmentTextForOutput(64);
                appSetting.Channel65 = GetChannelAssignmentTextForOutput(65);
                appSetting.Channel66 = GetChannelAssignmentTextForOutput(66);
                appSetting.Channel67 = GetChannelAssignmentTextForOutput(67);
                appSetting.Channel68 = GetChannelAssignmentTextForOutput(68);
                appSetting.Channel69 = GetChannelAssignmentTextForOutput(69);
                appSetting.Channel70 = GetChannelAssignmentTextForOutput(70);
                appSetting.Channel71 = GetChannelAssignmentTextForOutput(71);
                appSetting.Channel72 = GetChannelAssignmentTextForOutput(72);
                appSetting.Channel73 = GetChannelAssignmentTextForOutput(73);
                appSetting.Channel74 = GetChannelAssignmentTextForOutput(74);
                appSetting.Channel75 = GetChannelAssignmentTextForOutput(75);
                appSetting.Channel76 = GetChannelAssignmentTextForOutput(76);
                appSetting.Channel77 = GetChannelAssignmentTextForOutput(77);
                appSetting.Channel78 = GetChannelAssignmentTextForOutput(78);
                appSetting.Channel79 = GetChannelAssignmentTextForOutput(79);
                appSetting.Channel80 = GetChannelAssignmentTextForOutput(80);
                appSetting.Channel81 = GetChannelAssignmentTextForOutput(81);
                appSetting.Channel82 = GetChannelAssignmentTextForOutput(82);
                appSetting.Channel83 = GetChannelAssignmentTextForOutput(83);
                appSetting.Channel84 = GetChannelAssignmentTextForOutput(84);
                appSetting.Channel85 = GetChannelAssignmentTextForOutput(85);
                appSetting.Channel86 = GetChannelAssignmentTextForOutput(86);
                appSetting.Channel87 = GetChannelAssignmentTextForOutput(87);
                appSetting.Channel88 = GetChannelAssignmentTextForOutput(88);
                appSetting.Channel89 = GetChannelAssignmentTextForOutput(89);
                appSetting.Channel90 = GetChannelAssignmentTextForOutput(90);
                appSetting.Channel91 = GetChannelAssignmentTextForOutput(91);
                appSetting.Channel92 = GetChannelAssignmentTextForOutput(92);
                appSetting.Channel93 = GetChannelAssignmentTextForOutput(93);
                appSetting.Channel94 = GetChannelAssignmentTextForOutput(94);
                appSetting.Channel95 = GetChannelAssignmentTextForOutput(95);
                appSetting.Channel96 = GetChannelAssignmentTextForOutput(96);
                appSetting.Channel97 = GetChannelAssignmentTextForOutput(97);
                appSetting.Channel98 = GetChannelAssignmentTextForOutput(98);
                appSetting.Channel99 = GetChannelAssignmentTextForOutput(99);
                appSetting.SaveSetting();
            }
        }

        /// <summary>
        /// Constant keypad digits go to textboxLastActive through SetConstantValue, never to the
        /// formula.
        /// </summary>
        private void button_const_num0_Click(object sender, EventArgs e)
        {
            SetConstantValue("0");
        }

        private void button_const_num1_Click(object sender, EventArgs e)
        {
            SetConstantValue("1");
        }

        private void button_const_num2_Click(object sender, EventArgs e)
        {
            SetConstantValue("2");
        }

        private void button_const_num3_Click(object sender, EventArgs e)
        {
            SetConstantValue("3");
        }

        private void button_const_num4_Click(object sender, EventArgs e)
        {
            SetConstantValue("4");
        }

        private void button_const_num5_Click(object sender, EventArgs e)
        {
            SetConstantValue("5");
        }

        private void button_const_num6_Click(object sender, EventArgs e)
        {
            SetConstantValue("6");
        }

        private void button_const_num7_Click(object sender, EventArgs e)
        {
            SetConstantValue("7");
        }

        private void button_const_num8_Click(object sender, EventArgs e)
        {
            SetConstantValue("8");
        }

        private void button_const_num9_Click(object sender, EventArgs e)
        {
            SetConstantValue("9");
        }

        /// <summary>
        /// Inserts a decimal point into the target constant with no check for an existing one.
        /// </summary>
        private void button__const_period_Click(object sender, EventArgs e)
        {
            SetConstantValue(".");
        }

        private void button_const_exponent_Click(object sender, EventArgs e)
        {
            // Inserts "E" into the constant value, the same character the formula keypad uses for
            // exponents.
            SetConstantValue("E");
        }

        private void button_const_sign_Click(object sender, EventArgs e)
        {
            if (this.textboxLastActive != null)
            {
                try
                {
                    // Any selection is collapsed first; the sign change applies to the whole
                    // value, not the selected part.
                    this.textboxLastActive.SelectionLength = 0;

                    if (textboxLastActive.Text.StartsWith("-"))
                    {
                        // TrimStart removes every leading minus, so "-2.5" becomes "2.5" and "--2"
                        // becomes "2".
                        this.textboxLastActive.Text = this.textboxLastActive.Text.TrimStart('-');
                    }
                    else
                    {
                        // Otherwise a minus is prepended: "4" becomes "-4", and an empty box
                        // becomes "-".
                        this.textboxLastActive.Text = this.textboxLastActive.Text.Insert(0, "-");
                    }

                    this.textboxLastActive.Focus();
                    // The caret is moved to the end of the value after the change.
                    this.textboxLastActive.SelectionStart = this.textboxLastActive.TextLength;
                }
                catch
                {
                    // 何もしない
                }
            }
        }

        /// <summary>
        /// Same backspace logic as button_BS_Click, applied to the target constant box; with no
        /// target nothing happens, and exceptions are swallowed.
        /// </summary>
        private void button_const_BS_Click(object sender, EventArgs e)
        {
            if (this.textboxLastActive != null)
            {
                try
                {
                    if (this.textboxLastActive.SelectionLength > 0)
                    {
                        this.textboxLastActive.Text = this.textboxLastActive.Text.Remove(this.textboxLastActive.SelectionStart, this.textboxLastActive.SelectionLength);
                    }
                    else if (this.textboxLastActive.SelectionStart > 0)
                    {
                        // e.g. "3.14" with the caret at 4 becomes "3.1" with the caret at 3.
                        this.textboxLastActive.SelectionStart--;
                        int nSelectionStart = this.textboxLastActive.SelectionStart;
                        this.textboxLastActive.Text = this.textboxLastActive.Text.Remove(nSelectionStart, 1);
                        this.textboxLastActive.SelectionStart = nSelectionStart;
                    }
                    this.textboxLastActive.Focus();
                }
                catch
                {
                    // 何もしない
                }
            }
        }

        /// <summary>
        /// Same forward delete as button_DEL_Click, on the target constant box; at the end of the
        /// value nothing changes.
        /// </summary>
        private void button_const_DEL_Click(object sender, EventArgs e)
        {
            if (this.textboxLastActive != null)
            {
                try
                {
                    if (this.textboxLastActive.SelectionLength > 0)
                    {
                        this.textboxLastActive.Text = this.textboxLastActive.Text.Remove(this.textboxLastActive.SelectionStart, this.textboxLastActive.SelectionLength);
                    }
                    else if (this.textboxLastActive.TextLength > 0)
                    {
                        int nSelectionStart = this.textboxLastActive.SelectionStart;
                        if (nSelectionStart < this.textboxLastActive.TextLength)
                        {
                            this.textboxLastActive.Text = this.textboxLastActive.Text.Remove(nSelectionStart, 1);
                            this.textboxLastActive.SelectionStart = nSelectionStart;
                        }
                    }
                    this.textboxLastActive.Focus();
                }
                catch
                {
                    // 何もしない
                }
            }
        }

        /// <summary>
        /// Clears only the target constant box; the other fifteen keep their values.
        /// </summary>
        private void button_const_clear_Click(object sender, EventArgs e)
        {
            if (this.textboxLastActive != null)
            {
                try
                {
                    this.textboxLastActive.Clear();
                    this.textboxLastActive.Focus();
                }
                catch
                {
                    // 何もしない
                }
            }
        }
        #endregion


        /// <summary>
        /// Focusing a constant box by mouse or Tab makes it the keypad target, as its letter button
        /// does, without inserting anything into the formula.
        /// </summary>
        private void textBox_a_Enter(object sender, EventArgs e)
        {
            this.textboxLastActive = this.textBox_a;
        }

        private void textBox_b_Enter(object sender, EventArgs e)
        {
            this.textboxLastActive = this.textBox_b;
        }

        private void textBox_c_Enter(object sender, EventArgs e)
        {
            this.textboxLastActive = this.textBox_c;
        }

        private void textBox_d_Enter(object sender, EventArgs e)
        {
            this.textboxLastActive = this.textBox_d;
        }

        private void textBox_e_Enter(object sender, EventArgs e)
        {
            this.textboxLastActive = this.textBox_e;
        }

        private void textBox_f_Enter(object sender, EventArgs e)
        {
            this.textboxLastActive = this.textBox_f;
        }

        private void textBox_g_Enter(object sender, EventArgs e)
        {
            this.textboxLastActive = this.textBox_g;
        }

        private void textBox_h_Enter(object sender, EventArgs e)
        {
            this.textboxLastActive = this.textBox_h;
        }

        private void textBox_i_Enter(object sender, EventArgs e)
        {
            this.textboxLastActive = this.textBox_i;
        }

        private void textBox_j_Enter(object sender, EventArgs e)
        {
            this.textboxLastActive = this.textBox_j;
        }

        private void textBox_k_Enter(object sender, EventArgs e)
        {
            this.textboxLastActive = this.textBox_k;
        }

        private void textBox_l_Enter(object sender, EventArgs e)
        {
            this.textboxLastActive = this.textBox_l;
        }

        private void textBox_m_Enter(object sender, EventArgs e)
        {
            this.textboxLastActive = this.textBox_m;
        }

        private void textBox_n_Enter(object sender, EventArgs e)
        {
            this.textboxLastActive = this.textBox_n;
        }

        private void textBox_o_Enter(object sender, EventArgs e)
        {
            this.textboxLastActive = this.textBox_o;
        }

        /// <summary>
        /// Last of the sixteen Enter handlers; each points the keypad at its own box.
        /// </summary>
        private void textBox_p_Enter(object sender, EventArgs e)
        {
            this.textboxLastActive = this.textBox_p;
        }

        /// <summary>
        /// チャンネル選択の結果情報を上書きする
        /// </summary>
        /// <param name="chDisp"></param>
        public void SetApplyData(CHDispData chDisp)
        {
            // chDisp.nCHNum is 1-based, so channel 1 maps to row 0, and numbers outside 1 to 99
            // fall outside the check below and are ignored.
            int nRow = chDisp.nCHNum - 1;   // chNumは1から始まるのでデータセットインデックスに合わせる

            if ((nRow >= 0) && (nRow < 99))
            {
                DataSet ds = (DataSet)dataGridView1.DataSource;
                // strInstrument goes to Model and strModel to Serial, the same pairing
                // DisplayChannelManualSetting uses when it fills CHDispData from a row.
                ds.Tables["Assignment"].Rows[nRow]["Model"] = chDisp.strInstrument;
                ds.Tables["Assignment"].Rows[nRow]["Serial"] = chDisp.strModel;
                ds.Tables["Assignment"].Rows[nRow]["Item"] = chDisp.strItem;
            }
        }

        private void dataGridView1_RowHeaderMouseDoubleClick(object sender, DataGridViewCellMouseEventArgs e)
        {

        }

        private void dataGridView1_CellMouseDoubleClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            // Header clicks give RowIndex -1 and are ignored; the upper bound 99 equals
            // MAX_CHANNEL, the table's row count.
            if ((e.RowIndex >= 0) && (e.RowIndex < 99))
            {
                // e.g. row 0 yields "C01" and row 98 yields "C99", the two-digit form the load and
                // save code uses.
                string strCH = string.Format("C{0:00}", (e.RowIndex + 1));
                SetChannelName(strCH);
            }
        }

        /// <summary>
        /// 定数のボタンとテキストボックスのアクセス設定を行う
        /// </summary>
        private void AccessConstantListSetting()
        {
            // The two lists are parallel: index 0 is "a" with textBox_a, through index 15, "p"
            // with textBox_p; CheckConstantName, SetConstantText and GetConstantTextForOutput all
            // rely on this pairing.
            this.listTextBoxComment = new List<TextBox>();
            this.listStrConstName = new List<string>() { "a", "b", "c", "d", "e", "f", "g", "h", "i", "j", "k", "l", "m", "n", "o", "p" };
            this.listTextBoxComment.Add(textBox_a);
            this.listTextBoxComment.Add(textBox_b);
            this.listTextBoxComment.Add(textBox_c);
            this.listTextBoxComment.Add(textBox_d);
            this.listTextBoxComment.Add(textBox_e);
            this.listTextBoxComment.Add(textBox_f);
            this.listTextBoxComment.Add(textBox_g);
            this.listTextBoxComment.Add(textBox_h);
            this.listTextBoxComment.Add(textBox_i);
            this.listTextBoxComment.Add(textBox_j);
            this.listTextBoxComment.Add(textBox_k);
            this.listTextBoxComment.Add(textBox_l);
            this.listTextBoxComment.Add(textBox_m);
            this.listTextBoxComment.Add(textBox_n);
            this.listTextBoxComment.Add(textBox_o);
            this.listTextBoxComment.Add(textBox_p);

        }

        /// <summary>
        /// 定数名を解析して取得する
        /// </summary>
        /// <param name="strName"></param>
        /// <returns></returns>
        public int CheckConstantName(String strName)
        {
            // "a" ～ "p"までの16個で判定する
            int nNum = -1;
            // Trim accepts stored names with surrounding spaces; the comparison is case-sensitive,
            // so "A" gives -1.
            String name = strName.Trim();
            for (int i = 0; i < 16; i++)
            {
                if (name.Equals(listStrConstName[i]))
                {
                    nNum = i;
                    break;
                }
            }
            // Returns 0 to 15 on a match and -1 otherwise; e.g. " d " returns 3.
            return nNum;
        }

        /// <summary>
        /// 定数設定一時保管データから、表示データを設定
        /// </summary>
        /// <param name="nConstNum"></param>
        /// <param name="strValue"></param>
        public void SetConstantText(int nConstNum, String strValue)
        {
            // Out-of-range indexes are ignored rather than thrown.
            if (nConstNum < 0) return;
            if (nConstNum >= 16) return;      // 定数数は16個決まっている
            this.listTextBoxComment[nConstNum].Text = strValue;
        }

        /// <summary>
        /// チャンネル定義表設定一時保管データから、表示データを設定
        /// </summary>
        /// <param name="nCHNum">チャンネル番号</param>
        /// <param name="nColumn">項目番号</param>
        /// <param name="strData">入力文字列</param>
        public void SetChannelAssignmentTabel(int nCHNum, int nColumn, String strData)
        {
            // Channel numbers outside 1 to MAX_CHANNEL are ignored.
            if (nCHNum < 1) return;
            if (nCHNum > MAX_CHANNEL) return;

            int nIndex = nCHNum - 1;    // チャンネル番号は1から開始するので、INDEXは0から始まるようにする
            DataSet ds = (DataSet)dataGridView1.DataSource;
            // Column 0 is Model, 1 is Serial, 2 is Item; any other number changes nothing.
            switch (nColumn)
            {
                case 0:
                    ds.Tables["Assignment"].Rows[nIndex]["Model"] = strData;
                    break;

                case 1:
                    ds.Tables["Assignment"].Rows[nIndex]["Serial"] = strData;
                    break;

                case 2:
                    ds.Tables["Assignment"].Rows[nIndex]["Item"] = strData;
                    break;

                default:
                    break;
            }
        }


        /// <summary>
        /// 定数設定一時保管データを作成して取得
        /// "定数名"ＴＡＢ"定数値"
        /// </summary>
        /// <returns></returns>
        public string GetConstantTextForOutput(int nNum)
        {
            string strData = string.Empty;
            // Indexes outside 0 to 15 return an empty string; e.g. nNum 2 with "7" in textBox_c
            // returns "c\t7".
            if ((nNum >= 0) && (nNum < 16))
            {
                try
                {
                    strData += this.listStrConstName[nNum] + "\t";
                    strData += this.listTextBoxComment[nNum].Text;
                }
                catch
                {
                    // A failure while building the string also yields an empty string.
                    strData = string.Empty;
                    return strData;
                }
            }
            return strData;
        }

        /// <summary>
        /// チャンネル定義表データを作成して取得
        /// "チャンネル番号"ＴＡＢ"モデル名称"ＴＡＢ"モデルシリアル"ＴＡＢ"項目名称"
        /// </summary>
        /// <param name="nCHNum"></param>
        /// <returns></returns>
        public string GetChannelAssignmentTextForOutput(int nCHNum)
        {
            string strData = string.Empty;
            // e.g. nCHNum 7 with cells "M", "S" and "" returns "C07\tM\tS\t"; numbers outside 1 to
            // 99 return an empty string.
            if ((nCHNum >= 1) && (nCHNum <= 99))
            {
                int nIndex = nCHNum - 1;    // チャンネル番号は1から始まるのでデータセットインデックスに合わせる
                strData = "C" + nCHNum.ToString("D2") + "\t";
                DataSet ds = (DataSet)dataGridView1.DataSource;
                // ?.ToString turns a DBNull cell into an empty string, so each field is always
                // present between the tabs.
                strData += ds.Tables["Assignment"].Rows[nIndex]["Model"]?.ToString() + "\t";
                strData += ds.Tables["Assignment"].Rows[nIndex]["Serial"]?.ToString() + "\t";
                strData += ds.Tables["Assignment"].Rows[nIndex]["Item"]?.ToString();
            }

            return strData;
        }

        private void dataGridView1_RowPostPaint(object sender, DataGridViewRowPostPaintEventArgs e)
        {
            // The table has no channel column, so the "Cnn" label is painted into each row header
            // after the row is drawn.
            if ((e.RowIndex >= 0) && (e.RowIndex < MAX_CHANNEL))
            {
                DataGridView grid = sender as DataGridView;
                string strRowNum = "C" + (e.RowIndex + 1).ToString("D2");
                // rectangleはRowHeaderの矩形を表す
                StringFormat format = new StringFormat();
                format.Alignment = StringAlignment.Center;      // 中央揃えに設定
                format.LineAlignment = StringAlignment.Center;  // 行の中央に揃えて高さを設定

                // Measured with the form's font; the header only ever widens, to text width plus
                // 40 pixels, e.g. a 25-pixel label needs at least 65.
                Size strSize = TextRenderer.MeasureText(strRowNum, this.Font);
                if (grid.RowHeadersWidth < strSize.Width + 40)
                {
                    grid.RowHeadersWidth = strSize.Width + 40;  // 文字の大きさ＋40
                }

                // The rectangle spans the row header only, from the row's left edge, and the
                // format centres the label in it.
                Rectangle rectangle = new Rectangle(e.RowBounds.Left, e.RowBounds.Top, grid.RowHeadersWidth, e.RowBounds.Height);
                e.Graphics.DrawString(strRowNum, this.Font, SystemBrushes.ControlText, rectangle, format);
            }
        }

        private void tabControl1_Selected(object sender, TabControlEventArgs e)
        {
            //入力チャンネルタブ選択時
            if (e.TabPageIndex == 1)
            {
                // Only the channel page, index 1, enables the channel setting button; any other
                // page disables it.
                buttonChSetting.Enabled = true;
                return;
            }
            buttonChSetting.Enabled = false;
        }

        private void FormulaSettingAdvanced_Shown(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// The context menu's setting item and buttonChSetting both open the selection dialog for
        /// the top selected row.
        /// </summary>
        private void settingToolStripMenuItem_Click(object sender, EventArgs e)
        {
            DisplayChannelSetting();
        }

        /// <summary>
        /// Opens the manual dialog for the top selected row only.
        /// </summary>
        private void manualToolStripMenuItem_Click(object sender, EventArgs e)
        {
            DisplayChannelManualSetting();
        }

        private void buttonChSetting_Click(object sender, EventArgs e)
        {
            DisplayChannelSetting();
        }

        /// <summary>
        /// チャンネル選択画面を開く
        /// </summary>
        /// <returns></returns>
        private bool DisplayChannelSetting()
        {
            bool retVal = false;
            // -1 when no cell is selected, in which case no dialog opens and the method returns
            // false.
            int nTopIndex = GetTopIndexForSelectedRows();
            if ((nTopIndex >= 0) && (nTopIndex < MAX_CHANNEL))
            {
                var frm = new FormulaSettingChannelFrm(SelectedChannels);

                // 選択したチャンネルの反映
                if (frm.ShowDialog() == DialogResult.OK)
                {
                    var dt = ((DataSet)dataGridView1.DataSource).Tables["Assignment"];
                    int nRow = nTopIndex;
                    // Checked channels fill consecutive rows from the top selected row,
                    // overwriting what is there; e.g. starting at row 97 (C98) with three checked
                    // channels, rows 97 and 98 are filled and the third is dropped.
                    foreach (CheckedChannelData data in frm.listCheckedChannel)
                    {
                        if (nRow < 0) break;
                        if (nRow >= MAX_CHANNEL) break; // チャンネル数が超過した場合はそこで切る
                        dt.Rows[nRow]["Model"] = data.strModel;
                        dt.Rows[nRow]["Serial"] = data.strSerial;
                        dt.Rows[nRow]["Item"] = data.strItem;
                        nRow++;
                    }
                }

                // True whenever the dialog was shown, whatever the user chose in it.
                retVal = true;
            }

            return retVal;
        }

        /// <summary>
        /// チャンネル手動選択画面を開く
        /// </summary>
        /// <returns></returns>
        private bool DisplayChannelManualSetting()
        {
            bool retVal = false;
            int nTopIndex = GetTopIndexForSelectedRows();
            if ((nTopIndex >= 0)&&(nTopIndex < MAX_CHANNEL))
            {
                var dt = ((DataSet)dataGridView1.DataSource).Tables["Assignment"];
                var frm = new FormulaSettingChannelManualFrm();         // Manual：手動
                var chData = new CHDispData();
                // Pre-filled from the top selected row; e.g. row 4 is channel 5.
                chData.nCHNum = nTopIndex + 1;                          // chNumは1から始まる
                chData.strInstrument = (string)dt.Rows[nTopIndex]["Model"];
                chData.strModel = (string)dt.Rows[nTopIndex]["Serial"];
                chData.strItem = (string)dt.Rows[nTopIndex]["Item"];
                // The manual dialog receives a reference to this form along with the row's current
                // values.
                frm.frmAdv = this;
                frm.SetDispData(chData);
                // チャンネル手動の反映
                if (frm.ShowDialog() == DialogResult.OK)
                {
                    // The channel number is read back from the dialog, so values go to the row it
                    // returns, which may differ from the row it was opened for; numbers outside 1
                    // to 99 are dropped.
                    frm.GetDispData(chData);
                    if ((chData.nCHNum > 0)&&(chData.nCHNum <= MAX_CHANNEL))
                    {
                        int nRow = chData.nCHNum - 1;
                        dt.Rows[nRow]["Model"] = chData.strInstrument;
                        dt.Rows[nRow]["Serial"] = chData.strModel;
                        dt.Rows[nRow]["Item"] = chData.strItem;
                    }
                }
                retVal = true;
            }

            return retVal;
        }

        private void allClearToolStripMenuItem_Click(object sender, EventArgs e)
        {
            String strMessage = Properties.Resources.Msg_Formula_AllClear_Channel;
            string  strCaption = Properties.Resources.Msg_Formula_Msg_Caption;

            // Asks for confirmation, then empties the cells of all 99 rows; the rows themselves
            // stay.
            if (MessageBox.Show(strMessage, strCaption, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1) == DialogResult.OK)
            {
                var dt = ((DataSet)dataGridView1.DataSource).Tables["Assignment"];

                for (int i = 0; i < MAX_CHANNEL; i++)
                {
                    dt.Rows[i]["Model"] = "";
                    dt.Rows[i]["Serial"] = "";
                    dt.Rows[i]["Item"] = "";
                }
            }
        }

        private void clearToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Clears only the top selected row; without a selection nothing happens.
            int nTopIndex = GetTopIndexForSelectedRows();
            if ((nTopIndex >= 0) && (nTopIndex < MAX_CHANNEL))
            {
                var dt = ((DataSet)dataGridView1.DataSource).Tables["Assignment"];

                dt.Rows[nTopIndex]["Model"] = "";
                dt.Rows[nTopIndex]["Serial"] = "";
                dt.Rows[nTopIndex]["Item"] = "";
            }
        }

        /// <summary>
        /// 行が選択されている場合に、そのうち行番号が最小のものを返す
        /// </summary>
        /// <returns></returns>
        private int GetTopIndexForSelectedRows()
        {
            // -1 means no selection; each selected cell's row is compared and the smallest kept,
            // e.g. cells in rows 5 and 3 give 3.
            int nTopIndex = -1;

            // 行が選択されているかどうか判定する
            foreach (DataGridViewCell dr in dataGridView1.SelectedCells)
            {
                if (nTopIndex <= -1)
                {
                    //最初の一回
                    nTopIndex = dr.RowIndex;
                }
                else
                {
                    if (nTopIndex > dr.RowIndex)
                    {
                        nTopIndex = dr.RowIndex;
                    }
                }
            }
            return nTopIndex;
        }
        
    }
}
