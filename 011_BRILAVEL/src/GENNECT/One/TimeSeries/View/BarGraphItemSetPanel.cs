/*
 * A settings panel for one bar graph. The constructor sets localized captions and wires two
 * handlers. SetParameter copies a PW336XBarGraphParam into the colour buttons, checkboxes and
 * number boxes, and GetParameter writes them back into an object the caller supplies. SetPanel can
 * link this panel to an upper panel. The align button then reads that panel's current values
 * through its GetParameter and copies its colour and axis settings here. The auto-range checkbox
 * switches whether the upper limit can be edited.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Panels;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    public partial class BarGraphItemSetPanel : UserControl
    {

        /// <summary>
        /// Upper panel that the align button copies from. It stays null for the top panel itself,
        /// and SetPanel then hides that button.
        /// </summary>
        private BarGraphItemSetPanel topBarGraphItemSetPanel = null;

        public BarGraphItemSetPanel()
        {

            InitializeComponent();

            // 初期表示文字列設定
            groupBox1.Text = Resources.TS_TXT_HARMGRAPH_SET_BAR_GROUP_COLOR;
            label6.Text = Resources.TS_TXT_HARMGRAPH_SET_BAR_COLOR_GRAPH_OUTSIDE;
            label7.Text = Resources.TS_TXT_HARMGRAPH_SET_BAR_COLOR_GRAPH_BACKGROUND;
            label15.Text = Resources.TS_TXT_HARMGRAPH_SET_BAR_COLOR_GRAPH_BAR;
            label8.Text = Resources.TS_TXT_HARMGRAPH_SET_BAR_COLOR_GRAPH_SCALE_VERTICAL;
            chkDisplayVerticalAxis.Text = Resources.TS_TXT_HARMGRAPH_SET_BAR_COLOR_GRAPH_CHECK_DISPLAY;
            label9.Text = Resources.TS_TXT_HARMGRAPH_SET_BAR_COLOR_GRAPH_SCALE_HORIZONTAL;
            chkDisplayHorizontalAxis.Text = Resources.TS_TXT_HARMGRAPH_SET_BAR_COLOR_GRAPH_CHECK_DISPLAY;
            label14.Text = Resources.TS_TXT_HARMGRAPH_SET_BAR_COLOR_GRAPH_CURSOR;

            groupBox2.Text = Resources.TS_TXT_HARMGRAPH_SET_BAR_GROUP_REFERENCE;
            label10.Text = Resources.TS_TXT_HARMGRAPH_SET_BAR_REF_COLOR;
            chkDisplayRefLine.Text = Resources.TS_TXT_HARMGRAPH_SET_BAR_REF_CHECK_DISPLAY;
            label11.Text = Resources.TS_TXT_HARMGRAPH_SET_BAR_REF_VALUE;

            groupBox3.Text = Resources.TS_TXT_HARMGRAPH_SET_BAR_GROUP_VERTICAL_RANGE;
            chkAutoCalc.Text = Resources.TS_TXT_HARMGRAPH_SET_BAR_VERTICAL_CHECK_AUTO;
            label33.Text = Resources.TS_TXT_HARMGRAPH_SET_BAR_VERTICAL_UPPER_LIMIT;

            label1.Text = Resources.TS_TXT_HARMGRAPH_SET_BAR_COLOR_GRAPH_BAR_FRAME;
            btnSameTopColor.Text = Resources.TS_TXT_HARMGRAPH_SET_BAR_COLOR_BTN_ALIGN_UPPER;

            // イベント設定
            chkAutoCalc.CheckedChanged += ChkAutoCalc_CheckedChanged;
            btnSameTopColor.Click += BtnSameTopColor_Click;
        }

        public void SetPanel(BarGraphItemSetPanel barGraphItemSetPanel)
        {
            // 上段のパラメータ設定保持
            this.topBarGraphItemSetPanel = barGraphItemSetPanel;

            // A null argument marks this as the top panel: with nothing to copy from, the align
            // button is hidden.
            if (null == barGraphItemSetPanel)
            {
                btnSameTopColor.Visible = false;
            }
        }

        /// <summary>
        /// Loads every field of param into the controls. Both NumericUpDown boxes accept only 0 to
        /// 1,000,000,000 (the default Minimum and the designer's Maximum). A RefLineValue or
        /// HighValue outside that range makes the Value setter throw ArgumentOutOfRangeException.
        /// </summary>
        public void SetParameter(PW336XBarGraphParam param)
        {
            btnBackColor.Color = param.BackColor;
            btnGraphColor.Color = param.GraphColor;
            btnBarColor.Color = param.BarColor;
            btnBorderColor.Color = param.BorderColor;

            btnVerticalAxis.LineStyle = param.VerticalAxis.Style;
            btnVerticalAxis.Color = param.VerticalAxis.Color;
            chkDisplayHorizontalAxis.Checked = param.DisplayHorizontalAxis;
            btnDisplayHorizontalAxis.LineStyle = param.HorizontalAxis.Style;
            chkDisplayVerticalAxis.Checked = param.DisplayVerticalAxis;
            btnDisplayHorizontalAxis.Color = param.HorizontalAxis.Color;

            btnCursorColor.Color = param.CursorColor;

            chkDisplayRefLine.Checked = param.DisplayRefLine;
            btnDisplayRefLine.Color = param.RefLine.Color;
            btnDisplayRefLine.LineStyle = param.RefLine.Style;
            numRefLineValue.Value = (decimal)param.RefLineValue;
            // Checked raises CheckedChanged only when the state actually changes, which updates
            // whether the upper limit is enabled. An unchecked value keeps the designer's initial
            // state, where both the label and the box are enabled.
            chkAutoCalc.Checked = param.AutoCalc;
            numHighValue.Value = (decimal)param.HighValue;

            // Repaints the owner-drawn buttons so their new colours and line styles appear.
            this.Refresh();
        }

        /// <summary>
        /// Writes into the caller's object instead of creating one. This includes the nested
        /// VerticalAxis, HorizontalAxis and RefLine objects, which must already exist. Always
        /// returns true.
        /// </summary>
        public bool GetParameter(PW336XBarGraphParam param)
        {
            param.BackColor = btnBackColor.Color;
            param.GraphColor = btnGraphColor.Color;
            param.BarColor = btnBarColor.Color;
            param.BorderColor = btnBorderColor.Color;

            param.VerticalAxis.Style = btnVerticalAxis.LineStyle;
            param.VerticalAxis.Color = btnVerticalAxis.Color;
            param.DisplayHorizontalAxis = chkDisplayHorizontalAxis.Checked;
            param.HorizontalAxis.Style = btnDisplayHorizontalAxis.LineStyle;
            param.DisplayVerticalAxis = chkDisplayVerticalAxis.Checked;
            param.HorizontalAxis.Color = btnDisplayHorizontalAxis.Color;

            param.CursorColor = btnCursorColor.Color;

            param.DisplayRefLine = chkDisplayRefLine.Checked;
            param.RefLine.Color = btnDisplayRefLine.Color;
            param.RefLine.Style = btnDisplayRefLine.LineStyle;
            param.RefLineValue = (double)numRefLineValue.Value;
            param.AutoCalc = chkAutoCalc.Checked;
            param.HighValue = (double)numHighValue.Value;

            return true;
        }
        private void BtnSameTopColor_Click(object sender, EventArgs e)
        {
            // Any answer other than Yes leaves this panel unchanged.
            if (MsgBox.Info(MessageBoxButtons.YesNo, Resources.TS_MSG_INFO_FIT_TO_TOP_BAR) != DialogResult.Yes)
            {
                return;
            }

            // The upper panel fills a fresh object through its own GetParameter, so its current
            // on-screen values are copied. This needs SetPanel to have been given a non-null
            // panel; the button stays visible unless SetPanel hides it.
            PW336XBarGraphParam barGraphParam = new PW336XBarGraphParam();
            topBarGraphItemSetPanel.GetParameter(barGraphParam);

            btnBackColor.Color = barGraphParam.BackColor;
            btnGraphColor.Color = barGraphParam.GraphColor;
            btnBarColor.Color = barGraphParam.BarColor;
            btnBorderColor.Color = barGraphParam.BorderColor;

            btnVerticalAxis.LineStyle = barGraphParam.VerticalAxis.Style;
            btnVerticalAxis.Color = barGraphParam.VerticalAxis.Color;
            chkDisplayHorizontalAxis.Checked = barGraphParam.DisplayHorizontalAxis;
            btnDisplayHorizontalAxis.LineStyle = barGraphParam.HorizontalAxis.Style;
            chkDisplayVerticalAxis.Checked = barGraphParam.DisplayVerticalAxis;
            btnDisplayHorizontalAxis.Color = barGraphParam.HorizontalAxis.Color;

            // Only the colours, axis lines and cursor colour are copied. The reference line and
            // vertical range keep this panel's own values.
            btnCursorColor.Color = barGraphParam.CursorColor;

            this.Refresh();
        }

        private void ChkAutoCalc_CheckedChanged(object sender, EventArgs e)
        {
            // While auto calculation is checked, the upper limit label and input are disabled;
            // unchecking enables them again.
            label33.Enabled = !chkAutoCalc.Checked;
            numHighValue.Enabled = !chkAutoCalc.Checked;
        }
    }
}
