/*
 * A dialog for choosing how each measurement channel shows its values: automatic digits, or a
 * custom SI prefix and number of decimal places, with a live preview. The constructor wraps the
 * modules' members in MeasMemberEssential objects, either all of them or only those whose setting
 * name is in channelIds, and binds the enabled ones to the grid. Selecting a row loads that
 * member's Disp into the controls. Each control change writes straight back into the selected
 * member's Disp and refreshes the preview. OK and Apply push the Disp values to the owning
 * modules, optionally copying the selected values to all members or to members with the same unit.
 * They then set IsSsuSystemSettingUpdated by comparing the modules' Disp with OrgMeasMembers and
 * raise ApplyEvent.
 */
using Brilavel.SmartSite.MainObject;
using static Brilavel.SmartSite.MainObject.ModuleMeasMember;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace MonitoringLibrary.XViews
{
    /// <summary>
    /// 桁数・桁表示設定画面
    /// </summary>
    public partial class DigitDisplaySettingForm : Form
    {
        /// <summary>
        /// プレビュー表示値
        /// </summary>
        private const double PREVIEW_VALUE = 0.123456;

        /// <summary>
        /// OK・適用ボタンのイベント
        /// </summary>
        public Action ApplyEvent;

        /// <summary>
        /// スレッドロック用オブジェクト
        /// </summary>
        private object mLocker = new object();

        /// <summary>
        /// SSUシステムが変更したか判定するため
        /// </summary>
        public bool IsSsuSystemSettingUpdated { get; private set; }

        /// <summary>
        /// 全チャンネル設定を対象としたかどうか
        /// </summary>
        public bool IsSettingForAllChannel { get; private set; } = true;

        /// <summary>
        /// 編集している測定対象のコピー
        /// </summary>
        public List<MeasMemberEssential> OrgMeasMembers { get; private set; } = new List<MeasMemberEssential>();

        /// <summary>
        /// 編集している測定対象
        /// </summary>
        public List<MeasMemberEssential> ViewModelMeasMembers { get; private set; } = new List<MeasMemberEssential>();
        /// <summary>
        /// Grid data source over ViewMeasMembers; stays null when no module has members.
        /// </summary>
        public BindingSource MeasMemberBindingSource { get; private set; }
        /// <summary>
        /// Only the members with IsEnabled true, so disabled members never appear in the grid but
        /// still sit in ViewModelMeasMembers.
        /// </summary>
        public List<MeasMemberEssential> ViewMeasMembers { get; private set; } = new List<MeasMemberEssential>();
        /// <summary>
        /// Combo items whose Value is a PrefixType number and whose Display is the prefix symbol.
        /// </summary>
        public List<ValueDisplayClass> UnitPrefixComboItems { get; private set; } = new List<ValueDisplayClass>();
        public BindingSource UnitPrefixBindingSource { get; private set; }
        /// <summary>
        /// Row currently shown in the setting controls; every control event handler writes into its
        /// Setting.Disp.
        /// </summary>
        public MeasMemberEssential Selected { get; private set; }
        /// <summary>
        /// Modules passed to the constructor; UpdateDisplaySetting searches them to push changes
        /// and IsSsuSystemHasUpdated compares against them.
        /// </summary>
        private List<ClassMeasModule> MeasModules { get; set; }

        public enum DigitMode
        {
            Auto,
            Custom
        }

        /// <summary>
        /// The numeric values 0 to 9 double as DgtExpIndex values and as keys of prefixScaling,
        /// which is why the code range-checks DgtExpIndex against 0 and 9.
        /// </summary>
        public enum PrefixType
        {
            Pico,
            Nano,
            Micro,
            Milli,
            None,
            Kilo,
            Mega,
            Giga,
            Tera,
            Femto
        }
        /// <summary>
        /// SIの単位変換設定
        /// </summary>
        private Dictionary<int, double> prefixScaling = new Dictionary<int, double>() {
            {(int)PrefixType.Pico,1e12 },
            {(int)PrefixType.Nano,1e9 },
            {(int)PrefixType.Micro,1e6 },
            {(int)PrefixType.Milli,1000 },
            {(int)PrefixType.None,1 },
            {(int)PrefixType.Kilo,1e-3 },
            {(int)PrefixType.Mega,1e-6 },
            {(int)PrefixType.Giga,1e-9 },
            {(int)PrefixType.Tera,1e-12 },
            {(int)PrefixType.Femto,1e15 }
        };

        /// <summary>
        /// コンストラ
        /// </summary>
        /// <param name="_measModules">測定モジュール</param>
        /// <param name="channelIds">対象チャンネルのIDリスト</param>
        public DigitDisplaySettingForm(List<ClassMeasModule> _measModules, List<string> channelIds = null)
        {
            // Builds the controls before any data binding, because the later initialisers set
            // properties on them.
            InitializeComponent();

            // In the designer, no modules exist and binding would fail, so data setup, grid setup
            // and event wiring run only at run time.
            if (!DesignMode)
            {
                InitializeData(_measModules, channelIds);
                InitializeControl();
                InitializeDataGridView();
                SubscribeEvent();
            }
        }


/// <summary>
/// DoubleBuffered is a protected Control property, so it is set through reflection with the
/// NonPublic flag to reduce flicker when the grid repaints.
/// </summary>
private static void EnableDoubleBuffering(Control control)
{
    control.GetType().InvokeMember("DoubleBuffered", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic,
    null, control, new object[] { true });
}

        /// <summary>
        /// データー初期化
        /// </summary>
        /// <param name="_measModules">測定モジュール</param>
        /// <param name="channelIds">対象チャンネルのIDリスト</param>
        private void InitializeData(List<ClassMeasModule> _measModules, List<string> channelIds = null)
        {
            // A null list means every channel is edited and the apply-all checkboxes are shown. An
            // empty but non-null list selects no channel at all.
            if (channelIds == null)
            {
                IsSettingForAllChannel = true;
            }
            else
            {
                IsSettingForAllChannel = false;
            }

            if (_measModules == null) { return; }
            MeasModules = _measModules;

            bool hasMember = false;
            for (int measIdx = 0; measIdx < MeasModules.Count; measIdx++)
            {
                // If no module has any members the rest of the set-up is skipped,
                // leaving empty lists and null binding sources; later code must allow for those
                // nulls.
                if (MeasModules[measIdx].MeasMember != null &&
                    MeasModules[measIdx].MeasMember.Count() != 0)
                {
                    hasMember = true;
                }
            }
            if (!hasMember)
            {
                return;
            }

            // The combo lists the prefixes by size, from none through femto up to tera, while each
            // item keeps its enum number as Value. Display order therefore differs from numeric
            // order.
            UnitPrefixComboItems.Add(
                new ValueDisplayClass((int)PrefixType.None, Properties.Resources.Txt_None)
            );
            UnitPrefixComboItems.Add(
                new ValueDisplayClass((int)PrefixType.Femto, "f")
            );
            UnitPrefixComboItems.Add(
                new ValueDisplayClass((int)PrefixType.Pico, "p")
            );
            UnitPrefixComboItems.Add(
                new ValueDisplayClass((int)PrefixType.Nano, "n")
            );
            UnitPrefixComboItems.Add(
                new ValueDisplayClass((int)PrefixType.Micro, "μ")
            );
            UnitPrefixComboItems.Add(
                new ValueDisplayClass((int)PrefixType.Milli, "m")
            );
            UnitPrefixComboItems.Add(
                new ValueDisplayClass((int)PrefixType.Kilo, "k")
            );
            UnitPrefixComboItems.Add(
                new ValueDisplayClass((int)PrefixType.Mega, "M")
            );
            UnitPrefixComboItems.Add(
                new ValueDisplayClass((int)PrefixType.Giga, "G")
            );
            UnitPrefixComboItems.Add(
                new ValueDisplayClass((int)PrefixType.Tera, "T")
            );

            // OrgMeasMembers and ViewModelMeasMembers are built by separate Select calls, so they
            // hold distinct MeasMemberEssential objects. Each one wraps whatever GetMemberSetting
            // returns.
            OrgMeasMembers = new List<MeasMemberEssential>();
            ViewModelMeasMembers = new List<MeasMemberEssential>();
            ViewMeasMembers = new List<MeasMemberEssential>();

            if (IsSettingForAllChannel)
            {

                for (int measIdx = 0; measIdx < MeasModules.Count; measIdx++)
                {
                    ClassMeasModule mod = MeasModules[measIdx];
                    if (mod.MeasMember == null) { continue; }
                    OrgMeasMembers.AddRange(
                       mod.MeasMember.Select(mm => new MeasMemberEssential(mm.Enabled, mm.Comment, mm.UnitWithoutExp, mm.GetMemberSetting())).ToList()
                        );
                    ViewModelMeasMembers.AddRange(
                        mod.MeasMember.Select(mm => new MeasMemberEssential(mm.Enabled, mm.Comment, mm.UnitWithoutExp, mm.GetMemberSetting())).ToList()
                        );
                }
            }
            else
            {
                // Only members whose setting Name appears in channelIds are taken; channel ids
                // that match no member are silently ignored.
                for (int meas = 0; meas < MeasModules.Count; meas++)
                {
                    ClassMeasModule mod = MeasModules[meas];
                    if (mod.MeasMember == null) { continue; }
                    OrgMeasMembers.AddRange(
                       mod.MeasMember.Where(mm => channelIds.Contains(mm.GetMemberSetting().Name))
                            .Select(mm => new MeasMemberEssential(mm.Enabled, mm.Comment, mm.UnitWithoutExp, mm.GetMemberSetting()))
                        .ToList()
                        );
                    ViewModelMeasMembers.AddRange(
                       mod.MeasMember.Where(mm => channelIds.Contains(mm.GetMemberSetting().Name))
                            .Select(mm => new MeasMemberEssential(mm.Enabled, mm.Comment, mm.UnitWithoutExp, mm.GetMemberSetting()))
                        .ToList()
                        );
                }
            }


            // ViewMeasMembers is a filtered view for the grid. Apply-all loops use
            // ViewModelMeasMembers instead, so they also reach hidden, disabled members.
            ViewMeasMembers.AddRange(
                ViewModelMeasMembers.Where(mme => mme.IsEnabled).ToList()
                );

            UnitPrefixBindingSource = new BindingSource(UnitPrefixComboItems, string.Empty);
            MeasMemberBindingSource = new BindingSource(ViewMeasMembers, string.Empty);
        }

        /// <summary>
        /// 画面のコントロールを初期化
        /// </summary>
        private void InitializeControl()
        {
            string fromText = this.Text;
            // With exactly one module, its comment is appended to the title in parentheses, for
            // example "Title (Module A)"; a null comment gives "Title ()".
            if (this != null && MeasModules.Count == 1)
            {
                this.Text = fromText + " (" + (MeasModules[0].ModuleComment ?? string.Empty) + ")";
            }

            // Assigning the data source can raise SelectedValueChanged. At this point Selected is
            // still null, so the handler only refreshes the preview.
            cbxUnitPrefix.DataSource = UnitPrefixBindingSource;
            cbxUnitPrefix.ValueMember = nameof(ValueDisplayClass.Value);
            cbxUnitPrefix.DisplayMember = nameof(ValueDisplayClass.Display);

            // The two apply-all options exist only in all-channel mode; for a channel subset they
            // are hidden and stay unchecked.
            cbxApplyAll.Checked = false;
            cbxApplyAll.Visible = IsSettingForAllChannel;
            cbxApplyAllSameUnit.Visible = IsSettingForAllChannel;
        }

        /// <summary>
        /// DataGridView 初期化
        /// </summary>
        private void InitializeDataGridView()
        {

            //双方バッファ
            EnableDoubleBuffering(dgvChannels);

            //自動生成列機能無効
            dgvChannels.AutoGenerateColumns = false;
            //読み取り専用設定
            dgvChannels.ReadOnly = true;
            //ユーザーによる行の追加を禁止
            dgvChannels.AllowUserToAddRows = false;
            //ユーザーによる行の削除を禁止
            dgvChannels.AllowUserToDeleteRows = false;
            //ユーザーによる行の高さ変更の禁止
            dgvChannels.AllowUserToResizeRows = false;
            //ユーザーによる列の順番変更の禁止
            dgvChannels.AllowUserToOrderColumns = false;
            //複数行の選択を無効化
            dgvChannels.MultiSelect = false;
            //行選択
            dgvChannels.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            //列ヘッダーをコンテンツの折り返しを禁止
            dgvChannels.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False;
            /// <summary>
            /// bgcolorのデフォルトを追加
            /// </summary>
            dgvChannels.BackgroundColor = Color.White;
            // Light blue selection background with normal text colour.
            dgvChannels.DefaultCellStyle.SelectionBackColor = Color.FromArgb(205, 213, 235);
            dgvChannels.DefaultCellStyle.SelectionForeColor = SystemColors.ControlText;

            //行ヘッダー表示
            dgvChannels.RowHeadersVisible = true;

            // Columns are added by hand after binding, because AutoGenerateColumns is off; only
            // the Comment property is shown.
            dgvChannels.DataSource = MeasMemberBindingSource;

            DataGridViewTextBoxColumn txtbName = new DataGridViewTextBoxColumn();
            txtbName.Name = "Name";
            txtbName.DataPropertyName = nameof(MeasMemberEssential.Comment);
            txtbName.HeaderText = Properties.Resources.Txt_MeasurementItemName;
            txtbName.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            txtbName.ReadOnly = true;
            dgvChannels.Columns.Add(txtbName);

            // Refresh so the hand-added column picks up the bound rows; skipped when no members
            // exist and the source is null.
            if (MeasMemberBindingSource != null)
            {
                MeasMemberBindingSource.ResetBindings(false);
            }
        }

        /// <summary>
        /// イベントを追加
        /// </summary>
        private void SubscribeEvent()
        {
            // Handlers are attached only after the initial data has been placed in the controls,
            // so that setup does not trigger them, apart from the combo binding noted above.
            Load += DigitDisplaySettingForm_Load;
            FormClosing += DigitDisplaySettingForm_FormClosing;

            dgvChannels.SelectionChanged += DgvChannels_SelectionChanged;

            rbtnModeAuto.CheckedChanged += RbtnMode_CheckedChanged;
            rbtnModeCustom.CheckedChanged += RbtnMode_CheckedChanged;
            cbxUnitPrefix.SelectedValueChanged += CbxUnitPrefix_SelectedValueChanged;
            nbxDigitNumber.ValueChanged += NbxDigitNumber_ValueChanged;

            cbxApplyAll.CheckedChanged += CbxApplyAll_CheckedChanged;
            cbxApplyAllSameUnit.CheckedChanged += CbxApplyAllSameUnit_CheckedChanged;

            btnApply.Click += BtnApply_Click;
            btnOK.Click += BtnOK_Click;
        }

        /// <summary>
        /// 桁数表示設定の更新
        /// </summary>
        /// <param name="disp"></param>
        /// <param name="idName"></param>
        private void UpdateDisplaySetting(ClassMeasMemberSetting.StructDisp disp, string idName)
        {
            // Pushes one member's Disp to the first module that contains a member with the setting
            // name idName, then stops. If no module matches, nothing happens; if several modules
            // share the name, only the first is updated.
            if (MeasModules == null || MeasModules.Count == 0)
            {
                return;
            }

            for (int i = 0; i < MeasModules.Count; i++)
            {
                ClassMeasModule measModule = MeasModules[i];
                if (
                    measModule.MeasMember != null &&
                    measModule.MeasMember.Where(m => m.GetMemberSetting().Name == idName).ToList().Count != 0
                    )
                {
                    measModule.UpdateMemberDisplaySetting(disp, idName);
                    return;
                }
            }
        }

        /// <summary>
        /// ViewからViewmodelへ
        /// </summary>
        private void UpdateToViewModel()
        {
            // Re-reads every control into the selected member's Disp, so the values match the
            // screen even if an event was missed. Auto mode forces prefix None and one digit, the
            // same as RbtnMode_CheckedChanged.
            if (Selected == null || Selected.Setting == null)
            {
                return;
            }

            Selected.Setting.Disp.IsDgtModeCustom = rbtnModeCustom.Checked;
            Selected.Setting.Disp.DgtCustomized = rbtnModeCustom.Checked;

            if (Selected.Setting.Disp.IsDgtModeCustom)
            {
                // The combo's SelectedValue is the PrefixType number from ValueDisplayClass.Value.
                Selected.Setting.Disp.DgtExpIndex = (int)cbxUnitPrefix.SelectedValue;
                Selected.Setting.Disp.DgtNum = (int)nbxDigitNumber.Value;
            }
            else
            {
                Selected.Setting.Disp.DgtExpIndex = (int)PrefixType.None;
                Selected.Setting.Disp.DgtNum = 1;
            }
        }

        /// <summary>
        /// viewmodelからViewへ
        /// </summary>
        private void UpdateToView()
        {
            if (Selected == null || Selected.Setting == null)
            {
                return;
            }

            // Setting a radio button raises RbtnMode_CheckedChanged, which writes into the
            // now-selected member's Disp. Switching to Auto here resets DgtExpIndex to None and
            // DgtNum to 1 before the next lines read them.
            if (Selected.Setting.Disp.IsDgtModeCustom)
            {
                rbtnModeCustom.Checked = true;
            }
            else
            {
                rbtnModeAuto.Checked = true;
            }

            // Only enum values 0 to 9 are valid; anything else is shown as no prefix.
            if (Selected.Setting.Disp.DgtExpIndex < 0 || Selected.Setting.Disp.DgtExpIndex > 9)
            {
                cbxUnitPrefix.SelectedValue = (int)PrefixType.None;

            }
            else
            {
                cbxUnitPrefix.SelectedValue = Selected.Setting.Disp.DgtExpIndex;
            }

            // The designer sets Maximum to 5 and leaves Minimum at its default, so a stored 7 is
            // shown as 1. Assigning Value raises NbxDigitNumber_ValueChanged, which writes the
            // shown value back into Disp.
            if (Selected.Setting.Disp.DgtNum < nbxDigitNumber.Minimum || Selected.Setting.Disp.DgtNum > nbxDigitNumber.Maximum)
            {
                nbxDigitNumber.Value = 1;
            }
            else
            {
                nbxDigitNumber.Value = Selected.Setting.Disp.DgtNum;
            }
        }

        /// <summary>
        /// Applies the screen to the modules under mLocker. It first refreshes the selected
        /// member's Disp, then pushes it. Depending on the checkboxes, it either copies its four
        /// display fields to every other member, copies them only to members with the same
        /// DefUnitWithoutExp, or just pushes each other member's current Disp.
        /// </summary>
        private void UpdateToModel()
        {
            if (Selected == null || Selected.Setting == null)
            {
                return;
            }

            lock (mLocker)
            {
                UpdateToViewModel(); //Updateviewで更新

                UpdateDisplaySetting(Selected.Setting.Disp, Selected.IdName);
                // Apply-all wins over same-unit, although the two checkbox handlers already keep
                // at most one of them checked.
                if (cbxApplyAll.Checked)
                {
                    foreach (var mme in ViewModelMeasMembers)
                    {
                        if (mme.Setting == null || mme.Setting.Name == Selected.IdName)
                        {
                            continue;
                        }

                        mme.Setting.Disp.IsDgtModeCustom = Selected.Setting.Disp.IsDgtModeCustom;
                        mme.Setting.Disp.DgtCustomized = Selected.Setting.Disp.DgtCustomized;
                        mme.Setting.Disp.DgtExpIndex = Selected.Setting.Disp.DgtExpIndex;
                        mme.Setting.Disp.DgtNum = Selected.Setting.Disp.DgtNum;

                        UpdateDisplaySetting(mme.Setting.Disp, mme.IdName);
                    }
                }
                else if (cbxApplyAllSameUnit.Checked)
                {
                    foreach (var mme in ViewModelMeasMembers)
                    {
                        if (mme.Setting == null || mme.Setting.Name == Selected.IdName)
                        {
                            continue;
                        }

                        // Plain string comparison of the unit without exponent, so "V" and "v"
                        // count as different units.
                        if (mme.Setting.Disp.DefUnitWithoutExp != Selected.Setting.Disp.DefUnitWithoutExp)
                        {
                            continue;
                        }

                        mme.Setting.Disp.IsDgtModeCustom = Selected.Setting.Disp.IsDgtModeCustom;
                        mme.Setting.Disp.DgtCustomized = Selected.Setting.Disp.DgtCustomized;
                        mme.Setting.Disp.DgtExpIndex = Selected.Setting.Disp.DgtExpIndex;
                        mme.Setting.Disp.DgtNum = Selected.Setting.Disp.DgtNum;

                        UpdateDisplaySetting(mme.Setting.Disp, mme.IdName);
                    }
                }
                else
                {
                    // Other rows may have been edited while they were selected; their changes live
                    // only in their own Disp until this loop pushes them to the modules.
                    foreach (var mme in ViewModelMeasMembers)
                    {
                        if (mme.Setting == null || mme.Setting.Name == Selected.IdName)
                        {
                            continue;
                        }

                        UpdateDisplaySetting(mme.Setting.Disp, mme.IdName);
                    }
                }
            }
        }

        /// <summary>
        /// ビューのプラビュー表示を更新
        /// </summary>
        private void UpdatePreview()
        {
            // Auto mode always previews with milli and three decimals. Custom mode uses the
            // combo's prefix and the spin box's digit count.
            bool isCustom = rbtnModeCustom.Checked;

            string unitWout = Selected?.Setting?.Disp.DefUnitWithoutExp ?? string.Empty;
            ValueDisplayClass cbxItem = cbxUnitPrefix.SelectedItem as ValueDisplayClass;
            string prefixSymbol = string.Empty;
            int digitNumber = (int)PrefixType.Milli;

            if (isCustom)
            {
                // The None item has no symbol in the unit label, so only a real prefix adds one; a
                // null item also gives an empty symbol.
                prefixSymbol = cbxItem?.Value != (int)PrefixType.None ? cbxItem?.Display ?? string.Empty : string.Empty;
                digitNumber = (int)nbxDigitNumber.Value;
            }
            else
            {
                cbxItem = new ValueDisplayClass((int)PrefixType.Milli, "m");
                prefixSymbol = "m";
                digitNumber = 3;
            }

            // For example, custom milli with two digits and unit V gives the label "m V" and the
            // value 0.123456 × 1000 = 123.456 formatted "F2" as "123.46".
            lblUnit.Text = GetPreviewUnitStr(prefixSymbol, unitWout);
            tbxPreview.Text = GetPreviewValueStr(cbxItem, digitNumber);
        }

        /// <summary>
        /// 単位(例　ｍV)
        /// </summary>
        /// <param name="unitPrefix"></param>
        /// <param name="unitWithout"></param>
        /// <returns></returns>
        private string GetPreviewUnitStr(string unitPrefix, string unitWithout)
        {
            // Puts a space between prefix and unit, so "k" and "Ω" become "k Ω"; with no prefix
            // only the unit is returned, or an empty string for null.
            if (string.IsNullOrEmpty(unitPrefix))
            {
                return unitWithout ?? "";
            }
            else
            {
                return unitPrefix + " " + unitWithout;
            }
        }

        /// <summary>
        /// プラビュー用の計算
        /// </summary>
        /// <param name="prefixItem"></param>
        /// <param name="digitNumber"></param>
        /// <returns></returns>
        private string GetPreviewValueStr(ValueDisplayClass prefixItem, int digitNumber)
        {
            // Falls back to prefix None, scale 1, when nothing is selected, when the stored
            // DgtExpIndex is outside 0 to 9, or when no combo item is given. With no selection the
            // auto preview therefore reads "0.123" even though milli was requested.
            PrefixType prefix = PrefixType.None;

            if (Selected?.Setting == null ||
                Selected.Setting.Disp.DgtExpIndex < 0 ||
                Selected.Setting.Disp.DgtExpIndex > 9)
            {
                prefix = PrefixType.None;
            }
            else if (prefixItem == null)
            {
                prefix = PrefixType.None;
            }
            else
            {
                prefix = (PrefixType)prefixItem.Value;
            }
            // prefixScaling turns a base-unit value into the prefixed unit, for example Micro:
            // 0.123456 × 1e6 = 123456, and "F0" gives "123456".
            return (PREVIEW_VALUE * prefixScaling[(int)prefix]).ToString(string.Format("F{0}", digitNumber));
        }

        /// <summary>
        /// SSUシステムの設定が変更したか判定する
        /// </summary>
        /// <returns></returns>
        private bool IsSsuSystemHasUpdated()
        {
            // Returns true when at least one module member's Disp does not equal the Disp held by
            // the OrgMeasMembers entry with the same setting name. It returns false when there are
            // no modules or no original members.
            bool isUpdated = false;
            if (MeasModules == null || MeasModules.Count == 0 ||
                OrgMeasMembers == null || OrgMeasMembers.Count == 0)
            {
                return false;
            }

            foreach (ClassMeasModule mod in MeasModules)
            {
                if (mod.MeasMember == null)
                {
                    continue;
                }
                foreach (ClassMeasMember mm in mod.MeasMember)
                {
                    // Any exception for one member, including one from an entry with a null
                    // Setting inside FirstOrDefault, skips that member only.
                    try
                    {
                        if (mm == null)
                        {
                            continue;
                        }

                        ClassMeasMemberSetting memberSetting = mm.GetMemberSetting();
                        // Members with no original entry, such as channels left out by channelIds,
                        // are not compared.
                        MeasMemberEssential orgMm = OrgMeasMembers.FirstOrDefault(me => me.Setting.Name == memberSetting.Name);
                        if (orgMm == null || orgMm.Setting == null)
                        {
                            continue;
                        }

                        if (!memberSetting.Disp.Equals(orgMm.Setting.Disp))
                        {
                            isUpdated = true;
                            // Leaves only the inner loop; the outer loop keeps running but cannot
                            // clear isUpdated.
                            break;
                        }
                    }
                    catch
                    {

                    }
                }
            }

            return isUpdated;
        }
        #region イベント

        /// <summary>
        /// 初期化
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void DigitDisplaySettingForm_Load(object sender, EventArgs e)
        {
            // Refreshes the grid once the form is shown, so the first row's selection triggers
            // UpdateToView.
            MeasMemberBindingSource?.ResetBindings(false);
        }

        /// <summary>
        /// 閉じる前に発生する
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void DigitDisplaySettingForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Recomputed on every close, including Cancel, so the caller sees whether any module's
            // Disp differs from OrgMeasMembers at close.
            IsSsuSystemSettingUpdated = IsSsuSystemHasUpdated();
        }

        /// <summary>
        /// DataGridView
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void DgvChannels_SelectionChanged(object sender, EventArgs e)
        {
            // The grid allows one full-row selection at a time, so the first selected row is the
            // only one. An empty selection leaves the previous Selected in place.
            if (dgvChannels == null ||
                dgvChannels.SelectedRows == null ||
                dgvChannels.SelectedRows.Count == 0
                )
            {
                return;
            }

            MeasMemberEssential sel = dgvChannels.SelectedRows[0].DataBoundItem as MeasMemberEssential;
            if (sel == null || sel.Setting == null)
            {
                return;
            }

            // Selected must change before UpdateToView, because the control events it raises write
            // into Selected.
            Selected = sel;
            UpdateToView();

        }


        /// <summary>
        /// Enables the custom group only in Custom mode. Leaving Custom clears the selected
        /// member's flags and resets its prefix to None and its digits to 1, so a later switch back
        /// starts from those values.
        /// </summary>
        private void RbtnMode_CheckedChanged(object sender, EventArgs e)
        {
            if (rbtnModeCustom.Checked)
            {
                gbxCustomSetting.Enabled = true;

                if (Selected != null && Selected.Setting != null)
                {
                    Selected.Setting.Disp.IsDgtModeCustom = true;
                    Selected.Setting.Disp.DgtCustomized = true;
                }

            }
            else
            {
                gbxCustomSetting.Enabled = false;

                if (Selected != null && Selected.Setting != null)
                {
                    Selected.Setting.Disp.IsDgtModeCustom = false;
                    Selected.Setting.Disp.DgtCustomized = false;
                    Selected.Setting.Disp.DgtExpIndex = (int)PrefixType.None;
                    Selected.Setting.Disp.DgtNum = 1;
                }
            }

            UpdatePreview();
        }

        private void CbxUnitPrefix_SelectedValueChanged(object sender, EventArgs e)
        {
            if (Selected != null && Selected.Setting != null)
            {
                // Negative values are not stored; the combo's Values are enum numbers 0 to 9.
                if ((int)cbxUnitPrefix.SelectedValue >= 0)
                {
                    Selected.Setting.Disp.DgtExpIndex = (int)cbxUnitPrefix.SelectedValue;
                }
            }

            UpdatePreview();
        }

        private void NbxDigitNumber_ValueChanged(object sender, EventArgs e)
        {
            if (Selected != null && Selected.Setting != null)
            {
                // The spin box cannot go below its minimum, so this guard only matters if the
                // minimum is set below zero.
                if ((int)nbxDigitNumber.Value >= 0)
                {
                    Selected.Setting.Disp.DgtNum = (int)nbxDigitNumber.Value;
                }
            }

            UpdatePreview();
        }

        /// <summary>
        /// Keeps the two apply options mutually exclusive: checking one unchecks the other.
        /// Unchecking raises the other handler, which then does nothing because its condition is
        /// false.
        /// </summary>
        private void CbxApplyAllSameUnit_CheckedChanged(object sender, EventArgs e)
        {
            if (cbxApplyAll.Checked && cbxApplyAllSameUnit.Checked)
            {
                cbxApplyAll.Checked = false;
            }
        }

        private void CbxApplyAll_CheckedChanged(object sender, EventArgs e)
        {
            if (cbxApplyAll.Checked && cbxApplyAllSameUnit.Checked)
            {
                cbxApplyAllSameUnit.Checked = false;
            }
        }

        /// <summary>
        /// btnOK has DialogResult OK in the designer, so the form closes after this handler returns
        /// and FormClosing recomputes the update flag.
        /// </summary>
        private void BtnOK_Click(object sender, EventArgs e)
        {
            UpdateToModel();
            if (ApplyEvent != null)
            {
                // The flag is set before ApplyEvent so that subscribers can read it; when no one
                // subscribes, the flag is not recomputed here.
                IsSsuSystemSettingUpdated = IsSsuSystemHasUpdated();
                ApplyEvent();
            }
        }

        /// <summary>
        /// Same sequence as OK, but the form stays open.
        /// </summary>
        private void BtnApply_Click(object sender, EventArgs e)
        {
            UpdateToModel();
            if (ApplyEvent != null)
            {
                IsSsuSystemSettingUpdated = IsSsuSystemHasUpdated();
                ApplyEvent();
            }
        }
        #endregion

        /// <summary>
        /// Grid row wrapper around a member setting; IdName is taken from the setting's Name and is
        /// what UpdateDisplaySetting and the apply loops match on.
        /// </summary>
        public class MeasMemberEssential
        {
            public bool IsEnabled { get; set; }
            public string IdName { get; set; } = string.Empty;
            public string Comment { get; set; } = string.Empty;
            public string UnitWithout { get; set; } = string.Empty;
            public ClassMeasMemberSetting Setting { get; set; }
            public MeasMemberEssential(bool _isEnabled, string _comment, string _unitWithout,
                ClassMeasMemberSetting _setting)
            {
                // A null setting gives an empty IdName, and such rows are never selected or
                // applied.
                IdName = _setting?.Name ?? string.Empty;
                IsEnabled = _isEnabled;
                Comment = _comment;
                UnitWithout = _unitWithout;
                Setting = _setting;
            }
        }

        /// <summary>
        /// Combo item pairing a PrefixType number, which is the combo's ValueMember, with the text
        /// shown in the list, which is its DisplayMember.
        /// </summary>
        public class ValueDisplayClass
        {
            public int Value { get; private set; }
            public string Display { get; private set; } = string.Empty;

            public ValueDisplayClass(int _value, string _display)
            {
                Value = _value;
                Display = _display;
            }
        }
    }
}
