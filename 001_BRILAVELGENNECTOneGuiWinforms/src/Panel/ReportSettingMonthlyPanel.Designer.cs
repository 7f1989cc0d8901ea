namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel
{
    partial class ReportSettingMonthlyPanel
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary>
        /// Required method for Designer support.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ReportSettingMonthlyPanel));
            this.panel1 = new System.Windows.Forms.Panel();
            this.comboBoxCO2Period = new System.Windows.Forms.ComboBox();
            this.labelCO2Period = new System.Windows.Forms.Label();
            this.comboBoxCalcMethod = new System.Windows.Forms.ComboBox();
            this.labelCalcMethod = new System.Windows.Forms.Label();
            this.checkDispTimeDiv = new System.Windows.Forms.CheckBox();
            this.groupWeekly = new System.Windows.Forms.GroupBox();
            this.checkOutputYearInGraphW = new System.Windows.Forms.CheckBox();
            this.checkOutputYearInListW = new System.Windows.Forms.CheckBox();
            this.comboBoxStartDayOfWeek = new System.Windows.Forms.ComboBox();
            this.checkOutputDayOfWeekW = new System.Windows.Forms.CheckBox();
            this.labelStartDayOfWeek = new System.Windows.Forms.Label();
            this.textBoxWeeklyFilename = new System.Windows.Forms.TextBox();
            this.labelWeeklyFilename = new System.Windows.Forms.Label();
            this.groupMonthly = new System.Windows.Forms.GroupBox();
            this.textBoxMonthlyFilename = new System.Windows.Forms.TextBox();
            this.labelMonthlyFilename = new System.Windows.Forms.Label();
            this.checkOutputYearInGraphM = new System.Windows.Forms.CheckBox();
            this.checkOutputYearInListM = new System.Windows.Forms.CheckBox();
            this.checkOutputDayOfWeekM = new System.Windows.Forms.CheckBox();
            this.numericOutputDateInterval = new System.Windows.Forms.NumericUpDown();
            this.numericStartDay = new System.Windows.Forms.NumericUpDown();
            this.labelOutputDateInterval = new System.Windows.Forms.Label();
            this.labelStartDay = new System.Windows.Forms.Label();
            this.textboxCO2Rate = new System.Windows.Forms.TextBox();
            this.labelCO2RateUnit = new System.Windows.Forms.Label();
            this.labelCO2Rate = new System.Windows.Forms.Label();
            this.textboxCurrency = new System.Windows.Forms.TextBox();
            this.labelCurrency = new System.Windows.Forms.Label();
            this.checkCO2 = new System.Windows.Forms.CheckBox();
            this.checkDispEcost = new System.Windows.Forms.CheckBox();
            this.groupDivision = new System.Windows.Forms.GroupBox();
            this.checkTimeDiv1 = new System.Windows.Forms.CheckBox();
            this.dateTpTimeDiv1 = new System.Windows.Forms.DateTimePicker();
            this.dateTpTimeDiv2 = new System.Windows.Forms.DateTimePicker();
            this.dateTpTimeDiv3 = new System.Windows.Forms.DateTimePicker();
            this.dateTpTimeDiv4 = new System.Windows.Forms.DateTimePicker();
            this.dateTpTimeDiv5 = new System.Windows.Forms.DateTimePicker();
            this.textboxDivRate6 = new System.Windows.Forms.TextBox();
            this.dateTpTimeDiv6 = new System.Windows.Forms.DateTimePicker();
            this.textboxDivRate5 = new System.Windows.Forms.TextBox();
            this.dateTpEndTime = new System.Windows.Forms.DateTimePicker();
            this.textboxDivRate4 = new System.Windows.Forms.TextBox();
            this.checkTimeDiv2 = new System.Windows.Forms.CheckBox();
            this.textboxDivRate3 = new System.Windows.Forms.TextBox();
            this.checkTimeDiv3 = new System.Windows.Forms.CheckBox();
            this.textboxDivRate2 = new System.Windows.Forms.TextBox();
            this.checkTimeDiv4 = new System.Windows.Forms.CheckBox();
            this.textboxDivRate1 = new System.Windows.Forms.TextBox();
            this.checkTimeDiv5 = new System.Windows.Forms.CheckBox();
            this.checkTimeDiv6 = new System.Windows.Forms.CheckBox();
            this.labelDivRate = new System.Windows.Forms.Label();
            this.checkEndTime = new System.Windows.Forms.CheckBox();
            this.panel1.SuspendLayout();
            this.groupWeekly.SuspendLayout();
            this.groupMonthly.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numericOutputDateInterval)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericStartDay)).BeginInit();
            this.groupDivision.SuspendLayout();
            this.SuspendLayout();
            // 
            // panel1
            // 
            resources.ApplyResources(this.panel1, "panel1");
            this.panel1.Controls.Add(this.comboBoxCO2Period);
            this.panel1.Controls.Add(this.labelCO2Period);
            this.panel1.Controls.Add(this.comboBoxCalcMethod);
            this.panel1.Controls.Add(this.labelCalcMethod);
            this.panel1.Controls.Add(this.checkDispTimeDiv);
            this.panel1.Controls.Add(this.groupWeekly);
            this.panel1.Controls.Add(this.groupMonthly);
            this.panel1.Controls.Add(this.textboxCO2Rate);
            this.panel1.Controls.Add(this.labelCO2RateUnit);
            this.panel1.Controls.Add(this.labelCO2Rate);
            this.panel1.Controls.Add(this.textboxCurrency);
            this.panel1.Controls.Add(this.labelCurrency);
            this.panel1.Controls.Add(this.checkCO2);
            this.panel1.Controls.Add(this.checkDispEcost);
            this.panel1.Controls.Add(this.groupDivision);
            this.panel1.Name = "panel1";
            // 
            // comboBoxCO2Period
            // 
            resources.ApplyResources(this.comboBoxCO2Period, "comboBoxCO2Period");
            this.comboBoxCO2Period.FormattingEnabled = true;
            this.comboBoxCO2Period.Items.AddRange(new object[] {
            resources.GetString("comboBoxCO2Period.Items"),
            resources.GetString("comboBoxCO2Period.Items1")});
            this.comboBoxCO2Period.Name = "comboBoxCO2Period";
            // 
            // labelCO2Period
            // 
            resources.ApplyResources(this.labelCO2Period, "labelCO2Period");
            this.labelCO2Period.Name = "labelCO2Period";
            // 
            // comboBoxCalcMethod
            // 
            resources.ApplyResources(this.comboBoxCalcMethod, "comboBoxCalcMethod");
            this.comboBoxCalcMethod.FormattingEnabled = true;
            this.comboBoxCalcMethod.Items.AddRange(new object[] {
            resources.GetString("comboBoxCalcMethod.Items"),
            resources.GetString("comboBoxCalcMethod.Items1")});
            this.comboBoxCalcMethod.Name = "comboBoxCalcMethod";
            // 
            // labelCalcMethod
            // 
            resources.ApplyResources(this.labelCalcMethod, "labelCalcMethod");
            this.labelCalcMethod.Name = "labelCalcMethod";
            // 
            // checkDispTimeDiv
            // 
            resources.ApplyResources(this.checkDispTimeDiv, "checkDispTimeDiv");
            this.checkDispTimeDiv.Name = "checkDispTimeDiv";
            this.checkDispTimeDiv.UseVisualStyleBackColor = true;
            // 
            // groupWeekly
            // 
            resources.ApplyResources(this.groupWeekly, "groupWeekly");
            this.groupWeekly.Controls.Add(this.checkOutputYearInGraphW);
            this.groupWeekly.Controls.Add(this.checkOutputYearInListW);
            this.groupWeekly.Controls.Add(this.comboBoxStartDayOfWeek);
            this.groupWeekly.Controls.Add(this.checkOutputDayOfWeekW);
            this.groupWeekly.Controls.Add(this.labelStartDayOfWeek);
            this.groupWeekly.Controls.Add(this.textBoxWeeklyFilename);
            this.groupWeekly.Controls.Add(this.labelWeeklyFilename);
            this.groupWeekly.Name = "groupWeekly";
            this.groupWeekly.TabStop = false;
            // 
            // checkOutputYearInGraphW
            // 
            resources.ApplyResources(this.checkOutputYearInGraphW, "checkOutputYearInGraphW");
            this.checkOutputYearInGraphW.Name = "checkOutputYearInGraphW";
            this.checkOutputYearInGraphW.UseVisualStyleBackColor = true;
            // 
            // checkOutputYearInListW
            // 
            resources.ApplyResources(this.checkOutputYearInListW, "checkOutputYearInListW");
            this.checkOutputYearInListW.Name = "checkOutputYearInListW";
            this.checkOutputYearInListW.UseVisualStyleBackColor = true;
            // 
            // comboBoxStartDayOfWeek
            // 
            resources.ApplyResources(this.comboBoxStartDayOfWeek, "comboBoxStartDayOfWeek");
            this.comboBoxStartDayOfWeek.FormattingEnabled = true;
            this.comboBoxStartDayOfWeek.Items.AddRange(new object[] {
            resources.GetString("comboBoxStartDayOfWeek.Items"),
            resources.GetString("comboBoxStartDayOfWeek.Items1"),
            resources.GetString("comboBoxStartDayOfWeek.Items2"),
            resources.GetString("comboBoxStartDayOfWeek.Items3"),
            resources.GetString("comboBoxStartDayOfWeek.Items4"),
            resources.GetString("comboBoxStartDayOfWeek.Items5"),
            resources.GetString("comboBoxStartDayOfWeek.Items6")});
            this.comboBoxStartDayOfWeek.Name = "comboBoxStartDayOfWeek";
            // 
            // checkOutputDayOfWeekW
            // 
            resources.ApplyResources(this.checkOutputDayOfWeekW, "checkOutputDayOfWeekW");
            this.checkOutputDayOfWeekW.Name = "checkOutputDayOfWeekW";
            this.checkOutputDayOfWeekW.UseVisualStyleBackColor = true;
            // 
            // labelStartDayOfWeek
            // 
            resources.ApplyResources(this.labelStartDayOfWeek, "labelStartDayOfWeek");
            this.labelStartDayOfWeek.Name = "labelStartDayOfWeek";
            // 
            // textBoxWeeklyFilename
            // 
            resources.ApplyResources(this.textBoxWeeklyFilename, "textBoxWeeklyFilename");
            this.textBoxWeeklyFilename.Name = "textBoxWeeklyFilename";
            // 
            // labelWeeklyFilename
            // 
            resources.ApplyResources(this.labelWeeklyFilename, "labelWeeklyFilename");
            this.labelWeeklyFilename.Name = "labelWeeklyFilename";
            // 
            // groupMonthly
            // 
            resources.ApplyResources(this.groupMonthly, "groupMonthly");
            this.groupMonthly.Controls.Add(this.textBoxMonthlyFilename);
            this.groupMonthly.Controls.Add(this.labelMonthlyFilename);
            this.groupMonthly.Controls.Add(this.checkOutputYearInGraphM);
            this.groupMonthly.Controls.Add(this.checkOutputYearInListM);
            this.groupMonthly.Controls.Add(this.checkOutputDayOfWeekM);
            this.groupMonthly.Controls.Add(this.numericOutputDateInterval);
            this.groupMonthly.Controls.Add(this.numericStartDay);
            this.groupMonthly.Controls.Add(this.labelOutputDateInterval);
            this.groupMonthly.Controls.Add(this.labelStartDay);
            this.groupMonthly.Name = "groupMonthly";
            this.groupMonthly.TabStop = false;
            // 
            // textBoxMonthlyFilename
            // 
            resources.ApplyResources(this.textBoxMonthlyFilename, "textBoxMonthlyFilename");
            this.textBoxMonthlyFilename.Name = "textBoxMonthlyFilename";
            // 
            // labelMonthlyFilename
            // 
            resources.ApplyResources(this.labelMonthlyFilename, "labelMonthlyFilename");
            this.labelMonthlyFilename.Name = "labelMonthlyFilename";
            // 
            // checkOutputYearInGraphM
            // 
            resources.ApplyResources(this.checkOutputYearInGraphM, "checkOutputYearInGraphM");
            this.checkOutputYearInGraphM.Name = "checkOutputYearInGraphM";
            this.checkOutputYearInGraphM.UseVisualStyleBackColor = true;
            // 
            // checkOutputYearInListM
            // 
            resources.ApplyResources(this.checkOutputYearInListM, "checkOutputYearInListM");
            this.checkOutputYearInListM.Name = "checkOutputYearInListM";
            this.checkOutputYearInListM.UseVisualStyleBackColor = true;
            // 
            // checkOutputDayOfWeekM
            // 
            resources.ApplyResources(this.checkOutputDayOfWeekM, "checkOutputDayOfWeekM");
            this.checkOutputDayOfWeekM.Name = "checkOutputDayOfWeekM";
            this.checkOutputDayOfWeekM.UseVisualStyleBackColor = true;
            // 
            // numericOutputDateInterval
            // 
            resources.ApplyResources(this.numericOutputDateInterval, "numericOutputDateInterval");
            this.numericOutputDateInterval.Maximum = new decimal(new int[] {
            31,
            0,
            0,
            0});
            this.numericOutputDateInterval.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this.numericOutputDateInterval.Name = "numericOutputDateInterval";
            this.numericOutputDateInterval.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
            // 
            // numericStartDay
            // 
            resources.ApplyResources(this.numericStartDay, "numericStartDay");
            this.numericStartDay.Maximum = new decimal(new int[] {
            31,
            0,
            0,
            0});
            this.numericStartDay.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this.numericStartDay.Name = "numericStartDay";
            this.numericStartDay.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
            // 
            // labelOutputDateInterval
            // 
            resources.ApplyResources(this.labelOutputDateInterval, "labelOutputDateInterval");
            this.labelOutputDateInterval.Name = "labelOutputDateInterval";
            // 
            // labelStartDay
            // 
            resources.ApplyResources(this.labelStartDay, "labelStartDay");
            this.labelStartDay.Name = "labelStartDay";
            // 
            // textboxCO2Rate
            // 
            resources.ApplyResources(this.textboxCO2Rate, "textboxCO2Rate");
            this.textboxCO2Rate.Name = "textboxCO2Rate";
            // 
            // labelCO2RateUnit
            // 
            resources.ApplyResources(this.labelCO2RateUnit, "labelCO2RateUnit");
            this.labelCO2RateUnit.Name = "labelCO2RateUnit";
            // 
            // labelCO2Rate
            // 
            resources.ApplyResources(this.labelCO2Rate, "labelCO2Rate");
            this.labelCO2Rate.Name = "labelCO2Rate";
            // 
            // textboxCurrency
            // 
            resources.ApplyResources(this.textboxCurrency, "textboxCurrency");
            this.textboxCurrency.Name = "textboxCurrency";
            // 
            // labelCurrency
            // 
            resources.ApplyResources(this.labelCurrency, "labelCurrency");
            this.labelCurrency.Name = "labelCurrency";
            // 
            // checkCO2
            // 
            resources.ApplyResources(this.checkCO2, "checkCO2");
            this.checkCO2.Name = "checkCO2";
            this.checkCO2.UseVisualStyleBackColor = true;
            // 
            // checkDispEcost
            // 
            resources.ApplyResources(this.checkDispEcost, "checkDispEcost");
            this.checkDispEcost.Name = "checkDispEcost";
            this.checkDispEcost.UseVisualStyleBackColor = true;
            // 
            // groupDivision
            // 
            resources.ApplyResources(this.groupDivision, "groupDivision");
            this.groupDivision.Controls.Add(this.checkTimeDiv1);
            this.groupDivision.Controls.Add(this.dateTpTimeDiv1);
            this.groupDivision.Controls.Add(this.dateTpTimeDiv2);
            this.groupDivision.Controls.Add(this.dateTpTimeDiv3);
            this.groupDivision.Controls.Add(this.dateTpTimeDiv4);
            this.groupDivision.Controls.Add(this.dateTpTimeDiv5);
            this.groupDivision.Controls.Add(this.textboxDivRate6);
            this.groupDivision.Controls.Add(this.dateTpTimeDiv6);
            this.groupDivision.Controls.Add(this.textboxDivRate5);
            this.groupDivision.Controls.Add(this.dateTpEndTime);
            this.groupDivision.Controls.Add(this.textboxDivRate4);
            this.groupDivision.Controls.Add(this.checkTimeDiv2);
            this.groupDivision.Controls.Add(this.textboxDivRate3);
            this.groupDivision.Controls.Add(this.checkTimeDiv3);
            this.groupDivision.Controls.Add(this.textboxDivRate2);
            this.groupDivision.Controls.Add(this.checkTimeDiv4);
            this.groupDivision.Controls.Add(this.textboxDivRate1);
            this.groupDivision.Controls.Add(this.checkTimeDiv5);
            this.groupDivision.Controls.Add(this.checkTimeDiv6);
            this.groupDivision.Controls.Add(this.labelDivRate);
            this.groupDivision.Controls.Add(this.checkEndTime);
            this.groupDivision.Name = "groupDivision";
            this.groupDivision.TabStop = false;
            // 
            // checkTimeDiv1
            // 
            resources.ApplyResources(this.checkTimeDiv1, "checkTimeDiv1");
            this.checkTimeDiv1.Name = "checkTimeDiv1";
            this.checkTimeDiv1.UseVisualStyleBackColor = true;
            // 
            // dateTpTimeDiv1
            // 
            resources.ApplyResources(this.dateTpTimeDiv1, "dateTpTimeDiv1");
            this.dateTpTimeDiv1.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dateTpTimeDiv1.MaxDate = new System.DateTime(2022, 1, 2, 0, 0, 0, 0);
            this.dateTpTimeDiv1.MinDate = new System.DateTime(2022, 1, 1, 0, 0, 0, 0);
            this.dateTpTimeDiv1.Name = "dateTpTimeDiv1";
            this.dateTpTimeDiv1.ShowUpDown = true;
            this.dateTpTimeDiv1.Value = new System.DateTime(2022, 1, 1, 0, 0, 0, 0);
            // 
            // dateTpTimeDiv2
            // 
            resources.ApplyResources(this.dateTpTimeDiv2, "dateTpTimeDiv2");
            this.dateTpTimeDiv2.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dateTpTimeDiv2.MaxDate = new System.DateTime(2022, 1, 2, 0, 0, 0, 0);
            this.dateTpTimeDiv2.MinDate = new System.DateTime(2022, 1, 1, 0, 0, 0, 0);
            this.dateTpTimeDiv2.Name = "dateTpTimeDiv2";
            this.dateTpTimeDiv2.ShowUpDown = true;
            this.dateTpTimeDiv2.Value = new System.DateTime(2022, 1, 1, 0, 0, 0, 0);
            // 
            // dateTpTimeDiv3
            // 
            resources.ApplyResources(this.dateTpTimeDiv3, "dateTpTimeDiv3");
            this.dateTpTimeDiv3.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dateTpTimeDiv3.MaxDate = new System.DateTime(2022, 1, 2, 0, 0, 0, 0);
            this.dateTpTimeDiv3.MinDate = new System.DateTime(2022, 1, 1, 0, 0, 0, 0);
            this.dateTpTimeDiv3.Name = "dateTpTimeDiv3";
            this.dateTpTimeDiv3.ShowUpDown = true;
            this.dateTpTimeDiv3.Value = new System.DateTime(2022, 1, 1, 0, 0, 0, 0);
            // 
            // dateTpTimeDiv4
            // 
            resources.ApplyResources(this.dateTpTimeDiv4, "dateTpTimeDiv4");
            this.dateTpTimeDiv4.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dateTpTimeDiv4.MaxDate = new System.DateTime(2022, 1, 2, 0, 0, 0, 0);
            this.dateTpTimeDiv4.MinDate = new System.DateTime(2022, 1, 1, 0, 0, 0, 0);
            this.dateTpTimeDiv4.Name = "dateTpTimeDiv4";
            this.dateTpTimeDiv4.ShowUpDown = true;
            this.dateTpTimeDiv4.Value = new System.DateTime(2022, 1, 1, 0, 0, 0, 0);
            // 
            // dateTpTimeDiv5
            // 
            resources.ApplyResources(this.dateTpTimeDiv5, "dateTpTimeDiv5");
            this.dateTpTimeDiv5.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dateTpTimeDiv5.MaxDate = new System.DateTime(2022, 1, 2, 0, 0, 0, 0);
            this.dateTpTimeDiv5.MinDate = new System.DateTime(2022, 1, 1, 0, 0, 0, 0);
            this.dateTpTimeDiv5.Name = "dateTpTimeDiv5";
            this.dateTpTimeDiv5.ShowUpDown = true;
            this.dateTpTimeDiv5.Value = new System.DateTime(2022, 1, 1, 0, 0, 0, 0);
            // 
            // textboxDivRate6
            // 
            resources.ApplyResources(this.textboxDivRate6, "textboxDivRate6");
            this.textboxDivRate6.Name = "textboxDivRate6";
            // 
            // dateTpTimeDiv6
            // 
            resources.ApplyResources(this.dateTpTimeDiv6, "dateTpTimeDiv6");
            this.dateTpTimeDiv6.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dateTpTimeDiv6.MaxDate = new System.DateTime(2022, 1, 2, 0, 0, 0, 0);
            this.dateTpTimeDiv6.MinDate = new System.DateTime(2022, 1, 1, 0, 0, 0, 0);
            this.dateTpTimeDiv6.Name = "dateTpTimeDiv6";
            this.dateTpTimeDiv6.ShowUpDown = true;
            this.dateTpTimeDiv6.Value = new System.DateTime(2022, 1, 1, 0, 0, 0, 0);
            // 
            // textboxDivRate5
            // 
            resources.ApplyResources(this.textboxDivRate5, "textboxDivRate5");
            this.textboxDivRate5.Name = "textboxDivRate5";
            // 
            // dateTpEndTime
            // 
            resources.ApplyResources(this.dateTpEndTime, "dateTpEndTime");
            this.dateTpEndTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dateTpEndTime.MaxDate = new System.DateTime(2022, 1, 2, 0, 0, 0, 0);
            this.dateTpEndTime.MinDate = new System.DateTime(2022, 1, 1, 0, 0, 0, 0);
            this.dateTpEndTime.Name = "dateTpEndTime";
            this.dateTpEndTime.ShowUpDown = true;
            this.dateTpEndTime.Value = new System.DateTime(2022, 1, 1, 0, 0, 0, 0);
            // 
            // textboxDivRate4
            // 
            resources.ApplyResources(this.textboxDivRate4, "textboxDivRate4");
            this.textboxDivRate4.Name = "textboxDivRate4";
            // 
            // checkTimeDiv2
            // 
            resources.ApplyResources(this.checkTimeDiv2, "checkTimeDiv2");
            this.checkTimeDiv2.Name = "checkTimeDiv2";
            this.checkTimeDiv2.UseVisualStyleBackColor = true;
            // 
            // textboxDivRate3
            // 
            resources.ApplyResources(this.textboxDivRate3, "textboxDivRate3");
            this.textboxDivRate3.Name = "textboxDivRate3";
            // 
            // checkTimeDiv3
            // 
            resources.ApplyResources(this.checkTimeDiv3, "checkTimeDiv3");
            this.checkTimeDiv3.Name = "checkTimeDiv3";
            this.checkTimeDiv3.UseVisualStyleBackColor = true;
            // 
            // textboxDivRate2
            // 
            resources.ApplyResources(this.textboxDivRate2, "textboxDivRate2");
            this.textboxDivRate2.Name = "textboxDivRate2";
            // 
            // checkTimeDiv4
            // 
            resources.ApplyResources(this.checkTimeDiv4, "checkTimeDiv4");
            this.checkTimeDiv4.Name = "checkTimeDiv4";
            this.checkTimeDiv4.UseVisualStyleBackColor = true;
            // 
            // textboxDivRate1
            // 
            resources.ApplyResources(this.textboxDivRate1, "textboxDivRate1");
            this.textboxDivRate1.Name = "textboxDivRate1";
            // 
            // checkTimeDiv5
            // 
            resources.ApplyResources(this.checkTimeDiv5, "checkTimeDiv5");
            this.checkTimeDiv5.Name = "checkTimeDiv5";
            this.checkTimeDiv5.UseVisualStyleBackColor = true;
            // 
            // checkTimeDiv6
            // 
            resources.ApplyResources(this.checkTimeDiv6, "checkTimeDiv6");
            this.checkTimeDiv6.Name = "checkTimeDiv6";
            this.checkTimeDiv6.UseVisualStyleBackColor = true;
            // 
            // labelDivRate
            // 
            resources.ApplyResources(this.labelDivRate, "labelDivRate");
            this.labelDivRate.Name = "labelDivRate";
            // 
            // checkEndTime
            // 
            resources.ApplyResources(this.checkEndTime, "checkEndTime");
            this.checkEndTime.Name = "checkEndTime";
            this.checkEndTime.UseVisualStyleBackColor = true;
            // 
            // ReportSettingMonthlyPanel
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.panel1);
            this.Name = "ReportSettingMonthlyPanel";
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.groupWeekly.ResumeLayout(false);
            this.groupWeekly.PerformLayout();
            this.groupMonthly.ResumeLayout(false);
            this.groupMonthly.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numericOutputDateInterval)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericStartDay)).EndInit();
            this.groupDivision.ResumeLayout(false);
            this.groupDivision.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Panel panel1;
        public System.Windows.Forms.TextBox textboxCO2Rate;
        public System.Windows.Forms.Label labelCO2RateUnit;
        public System.Windows.Forms.Label labelCO2Rate;
        public System.Windows.Forms.TextBox textboxDivRate6;
        public System.Windows.Forms.TextBox textboxDivRate5;
        public System.Windows.Forms.TextBox textboxDivRate4;
        public System.Windows.Forms.TextBox textboxDivRate3;
        public System.Windows.Forms.TextBox textboxDivRate2;
        public System.Windows.Forms.TextBox textboxDivRate1;
        public System.Windows.Forms.TextBox textboxCurrency;
        public System.Windows.Forms.Label labelDivRate;
        public System.Windows.Forms.Label labelCurrency;
        public System.Windows.Forms.CheckBox checkCO2;
        public System.Windows.Forms.CheckBox checkDispEcost;
        public System.Windows.Forms.CheckBox checkDispTimeDiv;
        public System.Windows.Forms.CheckBox checkEndTime;
        public System.Windows.Forms.CheckBox checkTimeDiv6;
        public System.Windows.Forms.CheckBox checkTimeDiv5;
        public System.Windows.Forms.CheckBox checkTimeDiv4;
        public System.Windows.Forms.CheckBox checkTimeDiv3;
        public System.Windows.Forms.CheckBox checkTimeDiv2;
        public System.Windows.Forms.CheckBox checkTimeDiv1;
        public System.Windows.Forms.DateTimePicker dateTpEndTime;
        public System.Windows.Forms.DateTimePicker dateTpTimeDiv6;
        public System.Windows.Forms.DateTimePicker dateTpTimeDiv5;
        public System.Windows.Forms.DateTimePicker dateTpTimeDiv4;
        public System.Windows.Forms.DateTimePicker dateTpTimeDiv3;
        public System.Windows.Forms.DateTimePicker dateTpTimeDiv2;
        public System.Windows.Forms.DateTimePicker dateTpTimeDiv1;
        private System.Windows.Forms.GroupBox groupMonthly;
        public System.Windows.Forms.CheckBox checkOutputYearInGraphM;
        public System.Windows.Forms.CheckBox checkOutputYearInListM;
        public System.Windows.Forms.CheckBox checkOutputDayOfWeekM;
        public System.Windows.Forms.NumericUpDown numericOutputDateInterval;
        public System.Windows.Forms.NumericUpDown numericStartDay;
        private System.Windows.Forms.Label labelOutputDateInterval;
        private System.Windows.Forms.Label labelStartDay;
        private System.Windows.Forms.GroupBox groupWeekly;
        public System.Windows.Forms.CheckBox checkOutputYearInGraphW;
        public System.Windows.Forms.CheckBox checkOutputYearInListW;
        public System.Windows.Forms.ComboBox comboBoxStartDayOfWeek;
        public System.Windows.Forms.CheckBox checkOutputDayOfWeekW;
        private System.Windows.Forms.Label labelStartDayOfWeek;
        private System.Windows.Forms.GroupBox groupDivision;
        public System.Windows.Forms.TextBox textBoxWeeklyFilename;
        public System.Windows.Forms.Label labelWeeklyFilename;
        public System.Windows.Forms.TextBox textBoxMonthlyFilename;
        public System.Windows.Forms.Label labelMonthlyFilename;
        public System.Windows.Forms.ComboBox comboBoxCalcMethod;
        private System.Windows.Forms.Label labelCalcMethod;
        public System.Windows.Forms.ComboBox comboBoxCO2Period;
        private System.Windows.Forms.Label labelCO2Period;
    }
}
