/*
 * Edits demand-calculation settings together with weekly and monthly auto-report settings through
 * WinForms controls. The three-argument constructor keeps the three setting objects it is given
 * and fills the controls from them in InitializeControl. GetMonthlySettingsFromConrols later
 * copies control values back into those same fields. The six time-zone rows are reached through
 * three parallel lists indexed 0 to 5, where index i matches ListTimeZoneInfo[i]. CheckTimeZone
 * checks that the enabled division hours rise strictly and reports the failing row, which
 * SetFocusTpTimeDiv can then focus.
 */
using BRILAVEL.GENNECT.Communication;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel
{
    // Class Name 	ReportSettingMonthlyPanel
    /// <summary>
    /// This Panel Contain Calculate Setting and Auto Monthly and Weekly Report Setting
    /// </summary>
    public partial class ReportSettingMonthlyPanel : UserControl
    {
        /// <summary>
        /// Setting objects from the constructor; InitializeControl reads them and
        /// GetMonthlySettingsFromConrols assigns into them.
        /// </summary>
        public AutoGenerateReport originalGenerateReport;
        public AutoGenerateReportWeekly originalGenerateReportWeekly;
        public AutoGenerateReportMonthly originalGenerateReportMonthly;

        /// <summary>
        /// Fallback file name bodies, used both on load and on save when the stored or typed name
        /// is null, empty or whitespace.
        /// </summary>
        public string DefaultWeeklyFilename = "AutoReportWeekly";
        public string DefaultMonthlyFilename = "AutoReportMonthly";

        /// <summary>
        /// Parallel lists in which index i of each holds row i + 1's picker, check box and rate
        /// box; only InitializeControl fills them.
        /// </summary>
        public List<DateTimePicker> listDateTimeDiv = new List<DateTimePicker>();
        public List<CheckBox> listCheckTimeDiv = new List<CheckBox>();
        public List<TextBox> listTextBoxTimeDiv = new List<TextBox>();
        /// <summary>
        /// Row count used by every loop here; it is also the minimum ListTimeZoneInfo length
        /// accepted on load, and CheckTimeZone reports nTimeZoneNum + 1 (7) for the end-time
        /// picker.
        /// </summary>
        public int nTimeZoneNum = 6;

        public ReportSettingMonthlyPanel(AutoGenerateReport autoGenerateReport,
                                         AutoGenerateReportWeekly autoGenerateWeekly,
                                         AutoGenerateReportMonthly autoGenerateMonthly)
        {
            // InitializeComponent must run first because it creates every control that
            // InitializeControl writes to.
            InitializeComponent();
            originalGenerateReport = autoGenerateReport;
            originalGenerateReportWeekly = autoGenerateWeekly;
            originalGenerateReportMonthly = autoGenerateMonthly;

            InitializeControl(autoGenerateReport, autoGenerateWeekly, autoGenerateMonthly);
        }

        /// <summary>
        /// Creates no controls, builds no lists and stores no settings, so the methods below that
        /// touch controls or the original* fields depend on the three-argument constructor.
        /// </summary>
        public ReportSettingMonthlyPanel()
        {
        }

        /// <summary>
        /// Initialize Control
        /// </summary>
        /// <param name="autoGenerateReport">Auto Report Setting File Value Contain</param>
        /// <param name="autoGenerateWeekly">Auto Weekly Report Setting File Value Contain</param>
        /// <param name="autoGenerateMonthly">Auto Monthly Report Setting File Value Contain</param>
        private void InitializeControl(AutoGenerateReport autoGenerateReport,
                                       AutoGenerateReportWeekly autoGenerateWeekly,
                                       AutoGenerateReportMonthly autoGenerateMonthly)
        {
            //Support TimeZone Control
            listDateTimeDiv.Add(dateTpTimeDiv1);
            listDateTimeDiv.Add(dateTpTimeDiv2);
            listDateTimeDiv.Add(dateTpTimeDiv3);
            listDateTimeDiv.Add(dateTpTimeDiv4);
            listDateTimeDiv.Add(dateTpTimeDiv5);
            listDateTimeDiv.Add(dateTpTimeDiv6);

            // Each list is filled in row order 1 to 6 so that one index names the same row across
            // all three lists and ListTimeZoneInfo; the loops below rely on that.
            listCheckTimeDiv.Add(checkTimeDiv1);
            listCheckTimeDiv.Add(checkTimeDiv2);
            listCheckTimeDiv.Add(checkTimeDiv3);
            listCheckTimeDiv.Add(checkTimeDiv4);
            listCheckTimeDiv.Add(checkTimeDiv5);
            listCheckTimeDiv.Add(checkTimeDiv6);

            listTextBoxTimeDiv.Add(textboxDivRate1);
            listTextBoxTimeDiv.Add(textboxDivRate2);
            listTextBoxTimeDiv.Add(textboxDivRate3);
            listTextBoxTimeDiv.Add(textboxDivRate4);
            listTextBoxTimeDiv.Add(textboxDivRate5);
            listTextBoxTimeDiv.Add(textboxDivRate6);

            //Set Default Value If autoGenerateReport.SettingDemandCalc.ListTimeZoneInfo null
            if (autoGenerateReport.SettingDemandCalc.ListTimeZoneInfo == null ||
                autoGenerateReport.SettingDemandCalc.ListTimeZoneInfo.Count < nTimeZoneNum ||
                autoGenerateReport.SettingDemandCalc.TimeZoneLastInfo == null)
            {
                // The rest of this method indexes ListTimeZoneInfo up to nTimeZoneNum - 1 and
                // reads TimeZoneLastInfo without further checks, hence the reset; the whole
                // DemandCalcSetting is replaced, so currency, CO2 and calculation-method values
                // are discarded too, not only the time zones.
                autoGenerateReport.SettingDemandCalc = new AutoGenerateReport.DemandCalcSetting();
            }

            //Control Show
            int nDiv = 0;
            DateTime val;
            double dvalue = 0.0;
            string strEcost = string.Empty;
            for (int i = 0; i < nTimeZoneNum; i++)
            {
                //Validity Time Zone
                if (listCheckTimeDiv.Count > i)
                {
                    listCheckTimeDiv[i].Checked = autoGenerateReport.SettingDemandCalc.ListTimeZoneInfo[i].IsValid;
                }
                //Division Time
                if (listDateTimeDiv.Count > i)
                {
                    nDiv = autoGenerateReport.SettingDemandCalc.ListTimeZoneInfo[i].DivisionHour;
                    // Only the hour is stored, so it is put on the fixed date 2022-01-01 that lies
                    // within the pickers' MinDate/MaxDate window from the designer; for example
                    // DivisionHour 8 becomes 08:00. The DateTime constructor throws for an hour
                    // outside 0 to 23.
                    val = new DateTime(2022, 1, 1, nDiv, 0, 0);
                    listDateTimeDiv[i].Value = val;
                }
                //TimeDivision Coefficient (eCost)
                if (listTextBoxTimeDiv.Count > i)
                {
                    dvalue = autoGenerateReport.SettingDemandCalc.ListTimeZoneInfo[i].EcostCoef;
                    // Invariant "F2" formatting turns 1.5 into "1.50" on any locale, matching the
                    // invariant parse in GetMonthlySettingsFromConrols.
                    listTextBoxTimeDiv[i].Text = dvalue.ToString("F2", CultureInfo.InvariantCulture);
                }
            }

            // The end-time row is kept apart from the six rows and uses the same
            // hour-on-fixed-date handling.
            checkEndTime.Checked = autoGenerateReport.SettingDemandCalc.TimeZoneLastInfo.IsValid;
            nDiv = autoGenerateReport.SettingDemandCalc.TimeZoneLastInfo.DivisionHour;
            val = new DateTime(2022, 1, 1, nDiv, 0, 0);
            dateTpEndTime.Value = val;

            checkDispTimeDiv.Checked = autoGenerateReport.SettingDemandCalc.TimeZoneEnergy;
            checkDispEcost.Checked = autoGenerateReport.SettingDemandCalc.TimeZoneEcost;
            textboxCurrency.Text = autoGenerateReport.SettingDemandCalc.EcostUnit;
            checkCO2.Checked = autoGenerateReport.SettingDemandCalc.CO2Conversion;

            dvalue = autoGenerateReport.SettingDemandCalc.CO2ConversionRate;
            textboxCO2Rate.Text = dvalue.ToString("F2", CultureInfo.InvariantCulture);

            //Monthly Control

            if (autoGenerateMonthly.StartMonthlyReport < 1 || autoGenerateMonthly.StartMonthlyReport > 31)
            {
                // NumericUpDown throws when given a value outside its Minimum 1 and Maximum 31, so
                // a stored value outside that range is shown as 1.
                numericStartDay.Value = 1;
            }
            else
            {
                numericStartDay.Value = autoGenerateMonthly.StartMonthlyReport;
            }
            if ((int)autoGenerateWeekly.StartWeeklyReport < 0 || (int)autoGenerateWeekly.StartWeeklyReport > 6)
            {
                comboBoxStartDayOfWeek.SelectedIndex = 0;
            }
            else
            {
                comboBoxStartDayOfWeek.SelectedIndex = (int)autoGenerateWeekly.StartWeeklyReport;
            }
            checkOutputDayOfWeekM.Checked = autoGenerateMonthly.OutputDayOfWeekM;
            checkOutputYearInListM.Checked = autoGenerateMonthly.OutputYearInListM;
            checkOutputYearInGraphM.Checked = autoGenerateMonthly.OutputYearInGraphM;
            // Same 1 to 31 range as the designer limits of numericOutputDateInterval; values
            // outside it fall back to 1.
            if (autoGenerateMonthly.OutputDateInterval < 1 || autoGenerateMonthly.OutputDateInterval > 31)
            {
                numericOutputDateInterval.Value = 1;
            }
            else
            {
                numericOutputDateInterval.Value = autoGenerateMonthly.OutputDateInterval;
            }
            checkOutputDayOfWeekW.Checked = autoGenerateWeekly.OutputDayOfWeekW;
            checkOutputYearInListW.Checked = autoGenerateWeekly.OutputYearInListW;
            checkOutputYearInGraphW.Checked = autoGenerateWeekly.OutputYearInGraphW;
            // A blank stored name shows the default, so the text box never starts empty.
            if (string.IsNullOrWhiteSpace(autoGenerateWeekly.FileNameBody))
            {
                textBoxWeeklyFilename.Text = DefaultWeeklyFilename;
            }
            else
            {
                textBoxWeeklyFilename.Text = autoGenerateWeekly.FileNameBody;
            }
            if (string.IsNullOrWhiteSpace(autoGenerateMonthly.FileNameBody))
            {
                textBoxMonthlyFilename.Text = DefaultMonthlyFilename;
            }
            else
            {
                textBoxMonthlyFilename.Text = autoGenerateMonthly.FileNameBody;
            }

            // Enum values are used directly as combo indexes; each combo has two items, so only 0
            // and 1 can be selected without SelectedIndex throwing.
            comboBoxCalcMethod.SelectedIndex = (int)autoGenerateReport.SettingDemandCalc.CalcMethod;
            comboBoxCO2Period.SelectedIndex = (int)autoGenerateReport.SettingDemandCalc.CO2Period;
        }
        /// <summary>
        /// Writes every control value back into the three setting objects and always returns 0. It
        /// performs no hour-order check; that is CheckTimeZone's job.
        /// </summary>
        public int GetMonthlySettingsFromConrols()
        {
            double dvalue = 0.0;
            string strEcost = string.Empty;
            DateTime dt;

            //Support TimeZone Control
            for (int i = 0; i < nTimeZoneNum; i++)
            {
                //Validity Time Zone
                if (listCheckTimeDiv.Count > i)
                {
                    originalGenerateReport.SettingDemandCalc.ListTimeZoneInfo[i].IsValid = listCheckTimeDiv[i].Checked;
                }
                //Division Time
                if (listDateTimeDiv.Count > i)
                {
                    dt = listDateTimeDiv[i].Value;
                    // Only the hour of the picker is kept; minutes and the date part are dropped.
                    originalGenerateReport.SettingDemandCalc.ListTimeZoneInfo[i].DivisionHour = dt.Hour;
                }
                //TimeDivision Coefficient (eCost)
                if (listTextBoxTimeDiv.Count > i)
                {
                    // Text that fails to parse under the invariant culture, such as "1,5" or an
                    // empty box, stores a coefficient of 0.0 without any message.
                    if (double.TryParse(listTextBoxTimeDiv[i].Text, NumberStyles.Float, CultureInfo.InvariantCulture,
                                        out dvalue))
                    {
                        originalGenerateReport.SettingDemandCalc.ListTimeZoneInfo[i].EcostCoef = dvalue;
                    }
                    else
                    {
                        originalGenerateReport.SettingDemandCalc.ListTimeZoneInfo[i].EcostCoef = 0.0;
                    }
                }
            }

            originalGenerateReport.SettingDemandCalc.TimeZoneLastInfo.IsValid = checkEndTime.Checked;
            dt = dateTpEndTime.Value;
            originalGenerateReport.SettingDemandCalc.TimeZoneLastInfo.DivisionHour = dt.Hour;
            originalGenerateReport.SettingDemandCalc.TimeZoneEnergy = checkDispTimeDiv.Checked;
            originalGenerateReport.SettingDemandCalc.TimeZoneEcost = checkDispEcost.Checked;
            originalGenerateReport.SettingDemandCalc.EcostUnit = textboxCurrency.Text;

            originalGenerateReport.SettingDemandCalc.CO2Conversion = checkCO2.Checked;
            // The CO2 rate follows the same rule: unparsable text becomes 0.0.
            if (double.TryParse(textboxCO2Rate.Text, NumberStyles.Float, CultureInfo.InvariantCulture, out dvalue))
            {
                originalGenerateReport.SettingDemandCalc.CO2ConversionRate = dvalue;
            }
            else
            {
                originalGenerateReport.SettingDemandCalc.CO2ConversionRate = 0.0;
            }

            // The numeric controls hold whole numbers between 1 and 31, so the decimal-to-int cast
            // keeps the value unchanged.
            originalGenerateReportMonthly.StartMonthlyReport = (int)numericStartDay.Value;
            originalGenerateReportMonthly.OutputDayOfWeekM = checkOutputDayOfWeekM.Checked;
            originalGenerateReportMonthly.OutputYearInListM = checkOutputYearInListM.Checked;
            originalGenerateReportMonthly.OutputYearInGraphM = checkOutputYearInGraphM.Checked;
            originalGenerateReportMonthly.OutputDateInterval = (int)numericOutputDateInterval.Value;

            // The combo index maps to DayOfWeek in the same order used on load.
            originalGenerateReportWeekly.StartWeeklyReport = (DayOfWeek)comboBoxStartDayOfWeek.SelectedIndex;
            originalGenerateReportWeekly.OutputDayOfWeekW = checkOutputDayOfWeekW.Checked;
            originalGenerateReportWeekly.OutputYearInListW = checkOutputYearInListW.Checked;
            originalGenerateReportWeekly.OutputYearInGraphW = checkOutputYearInGraphW.Checked;
            

            // Whitespace-only names are replaced by the defaults so a file name body is always
            // stored.
            if (string.IsNullOrWhiteSpace(textBoxWeeklyFilename.Text))
            {
                originalGenerateReportWeekly.FileNameBody = DefaultWeeklyFilename;
            }
            else
            {
                originalGenerateReportWeekly.FileNameBody = textBoxWeeklyFilename.Text;
            }

            if (string.IsNullOrWhiteSpace(textBoxMonthlyFilename.Text))
            {
                originalGenerateReportMonthly.FileNameBody = DefaultMonthlyFilename;
            }
            else
            {
                originalGenerateReportMonthly.FileNameBody = textBoxMonthlyFilename.Text;
            }

            // The combo index becomes the enum value, the reverse of the load step.
            originalGenerateReport.SettingDemandCalc.CalcMethod =
                (AutoGenerateReport.TimeZoneCalcMethod)comboBoxCalcMethod.SelectedIndex;

            originalGenerateReport.SettingDemandCalc.CO2Period =
                (AutoGenerateReport.CO2ConversionPeriod)comboBoxCO2Period.SelectedIndex;

            return 0;
        }

        /// <summary>
        /// Returns true at once, with nDiv still -1, when neither the time-division box nor the
        /// ecost box is checked. Otherwise the hours of the enabled rows, taken in row order, must
        /// rise strictly, and disabled rows are skipped. For example, enabled hours 8, 13, 13 fail
        /// at the third row with nDiv 3. A failure shows a message box before returning false.
        /// </summary>
        public bool CheckTimeZone(out int nDiv)
        {
            nDiv = -1;

            if (!(checkDispTimeDiv.Checked || checkDispEcost.Checked))
                return true;

            bool bRet = true;

            List<bool> listCheck = new List<bool>();
            List<int> listDt = new List<int>();
            for (int i = 0; i < nTimeZoneNum; i++)
            {
                listCheck.Add(listCheckTimeDiv[i].Checked);
                listDt.Add(listDateTimeDiv[i].Value.Hour);
            }

            bool bEnd = checkEndTime.Checked;
            int nEndHour = dateTpEndTime.Value.Hour;

            // Holds the last enabled row's hour; starting at -1 lets a first enabled hour of 0
            // pass.
            int nMinusNum = -1;
            for (int i = 0; i < nTimeZoneNum; i++)
            {
                if (listCheck[i])
                {
                    if (nMinusNum >= listDt[i])
                    {
                        bRet = false;
                        nDiv = i + 1;
                        break;
                    }
                    else
                    {
                        nMinusNum = listDt[i];
                    }
                }
            }

            // The end hour is compared only after the rows pass and only when it is nonzero. If
            // the last enabled hour is 22, an end hour of 22 fails with nDiv 7, while an end hour
            // of 0 passes.
            if (bRet && bEnd && nEndHour > 0 && nMinusNum >= nEndHour)
            {
                bRet = false;
                nDiv = nTimeZoneNum + 1;
            }

            if (!bRet)
            {
                System.Windows.Forms.MessageBox.Show(Properties.Resources.Msg_OutputReport_CheckNG);
            }

            return bRet;
        }

        /// <summary>
        /// Takes nDiv as set by CheckTimeZone: 1 to 6 focuses picker nDiv - 1, any larger value
        /// focuses the end-time picker, and 0 or -1 does nothing.
        /// </summary>
        public void SetFocusTpTimeDiv(int nDiv)
        {
            if (nDiv > 0 && nDiv <= nTimeZoneNum)
            {
                listDateTimeDiv[nDiv - 1].Focus();
                return;
            }
            else if (nDiv > nTimeZoneNum)
            {
                dateTpEndTime.Focus();
                return;
            }
        }
    }
}
