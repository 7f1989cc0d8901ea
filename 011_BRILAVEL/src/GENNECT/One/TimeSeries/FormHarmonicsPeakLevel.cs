/*
 * Modal dialog that lets the caller either reuse the previous peak-level result or run a new
 * calculation over a chosen time span. The caller passes the selectable span as a two-element
 * array, and the Load handler uses it to bound both pickers and to wire the button and checkbox
 * handlers. After ShowDialog returns OK, the caller reads Mode and, for Exec, StartTime and
 * EndTime. A cancelled dialog leaves Mode at its default value Prev, so DialogResult must be
 * checked first.
 */
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using System;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries
{
    /// <summary>
    /// ピークレベル算出範囲の選択画面
    /// </summary>
    public partial class FormHarmonicsPeakLevel : Form
    {
        /// <summary>
        /// 処理モード
        /// </summary>
        public enum ProcessMode
        {
            Prev = 0,
            Exec = 1,
            /// <summary>
            /// The previous result is used again (another spelling of Prev).
            /// </summary>
            CalcOnly = Prev,
        }

        /// <summary>
        /// Index 0 is the earliest and index 1 the latest selectable time; the Load and OK handlers
        /// both need at least two elements.
        /// </summary>
        private DateTime[] rangeDates;

        public ProcessMode Mode { get; private set; }

        public DateTime StartTime { get; private set; }

        public DateTime EndTime { get; private set; }

        public FormHarmonicsPeakLevel(DateTime[] rangeDates, bool lastButtonEnabled)
        {
            this.rangeDates = rangeDates;
            InitializeComponent();
            btnPrevResult.Enabled = lastButtonEnabled;
        }

        private void FormHarmonicsPeekLevel_Load(object sender, EventArgs e)
        {
            if (this.DesignMode)
            {
                return;
            }

            dtpStart.MinDate = rangeDates[0];
            dtpStart.MaxDate = rangeDates[1];
            dtpEnd.MinDate = rangeDates[0];
            dtpEnd.MaxDate = rangeDates[1];
            dtpStart.Value = rangeDates[0];
            dtpEnd.Value = rangeDates[1];

            btnPrevResult.Click += new EventHandler(BtnPrevResult_Click);
            btnOK.Click += new EventHandler(BtnOK_Click);
            chkAll.CheckedChanged += new EventHandler(ChkAll_CheckedChanged);
            // This is set after the handler is attached so the pickers start disabled; the
            // designer leaves the box unchecked, so this change raises CheckedChanged.
            chkAll.Checked = true;

            this.Text = Resources.TS_TXT_PEAK_LEVEL_TITLE;
            lblTitle.Text = Resources.TS_TXT_PEAK_LEVEL_COMMENT;
            chkAll.Text = Resources.TS_TXT_PEAK_LEVEL_RANGE_ALL;
            lblDisplayRange.Text = Resources.TS_TXT_PEAK_LEVEL_DISPLAY_RANGE;
            btnPrevResult.Text = Resources.TS_TXT_PEAK_LEVEL_PREV_RESULT;
            btnCancel.Text = Resources.TS_TXT_HARMGRAPH_SET_BTN_CANCEL;
        }

        private void ChkAll_CheckedChanged(object sender, EventArgs e)
        {
            dtpStart.Enabled = !chkAll.Checked;
            dtpEnd.Enabled = !chkAll.Checked;
        }

        private void BtnOK_Click(object sender, EventArgs e)
        {
            if (chkAll.Checked)
            {
                StartTime = rangeDates[0];
                EndTime = rangeDates[1];
            }
            else
            {
                // For a reversed range the handler warns and returns without setting DialogResult,
                // so the dialog stays open for correction.
                if (dtpStart.Value > dtpEnd.Value)
                {
                    MsgBox.Warning(MessageBoxButtons.OK, Resources.TS_TXT_WAVE_WARN_DISPLAY_MIN_MAX_REVERSE);
                    return;
                }
                StartTime = dtpStart.Value;
                EndTime = dtpEnd.Value;
            }
            Mode = ProcessMode.Exec;
            // Assigning DialogResult on a modal form closes it, and ShowDialog returns this value.
            DialogResult = DialogResult.OK;
        }

        private void BtnPrevResult_Click(object sender, EventArgs e)
        {
            Mode = ProcessMode.Prev;
            DialogResult = DialogResult.OK;
        }
    }
}
