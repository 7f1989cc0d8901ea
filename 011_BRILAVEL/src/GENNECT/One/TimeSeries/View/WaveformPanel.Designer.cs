namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    partial class WaveformPanel
    {
        /// <summary> 
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージドリソースを破棄する場合は true を指定し、その他の場合は false を指定します。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region コンポーネント デザイナーで生成されたコード

        /// <summary> 
        /// デザイナー サポートに必要なメソッドです。このメソッドの内容を 
        /// コード エディターで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(WaveformPanel));
            this.grpSearchRange = new System.Windows.Forms.GroupBox();
            this.cmbSearchRange = new System.Windows.Forms.ComboBox();
            this.lblSearchRange = new System.Windows.Forms.Label();
            this.grpSearchMethod = new System.Windows.Forms.GroupBox();
            this.grpSearchMethodSub = new System.Windows.Forms.GroupBox();
            this.numSearchPoint = new System.Windows.Forms.NumericUpDown();
            this.picHelp2 = new System.Windows.Forms.PictureBox();
            this.picHelp1 = new System.Windows.Forms.PictureBox();
            this.timeControl = new BRILAVEL.GENNECT.One.TimeSeries.Panels.HTimeControl();
            this.cmbChange = new System.Windows.Forms.ComboBox();
            this.cmbInOut = new System.Windows.Forms.ComboBox();
            this.cmbSlope = new System.Windows.Forms.ComboBox();
            this.numSearchValue3 = new BRILAVEL.GENNECT.One.TimeSeries.Panels.View.UnitValueControl();
            this.numSearchValue1 = new BRILAVEL.GENNECT.One.TimeSeries.Panels.View.UnitValueControl();
            this.numSearchValue2 = new BRILAVEL.GENNECT.One.TimeSeries.Panels.View.UnitValueControl();
            this.dtpSearchTime = new BRILAVEL.GENNECT.One.TimeSeries.Panels.HDateTimeCtrl(this.components);
            this.lblSearchItem3 = new System.Windows.Forms.Label();
            this.lblSearchItem2 = new System.Windows.Forms.Label();
            this.lblSearchItem1 = new System.Windows.Forms.Label();
            this.cmbChannelDesignation = new System.Windows.Forms.ComboBox();
            this.lblChannelDesignation = new System.Windows.Forms.Label();
            this.cmbSearchMethod = new System.Windows.Forms.ComboBox();
            this.label1 = new System.Windows.Forms.Label();
            this.btnSearch = new System.Windows.Forms.Button();
            this.grpSearchPosition = new System.Windows.Forms.GroupBox();
            this.cmbCursor = new System.Windows.Forms.ComboBox();
            this.btnCursorErase = new System.Windows.Forms.Button();
            this.btnMoveCursorEvent = new System.Windows.Forms.Button();
            this.btnMoveCursorThis = new System.Windows.Forms.Button();
            this.lblCursor = new System.Windows.Forms.Label();
            this.tlpFindPrevNext = new System.Windows.Forms.TableLayoutPanel();
            this.btnPrev = new System.Windows.Forms.Button();
            this.btnNext = new System.Windows.Forms.Button();
            this.panel1 = new System.Windows.Forms.Panel();
            this.panel2 = new System.Windows.Forms.Panel();
            this.toolTip = new System.Windows.Forms.ToolTip(this.components);
            this.grpSearchRange.SuspendLayout();
            this.grpSearchMethod.SuspendLayout();
            this.grpSearchMethodSub.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numSearchPoint)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picHelp2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picHelp1)).BeginInit();
            this.grpSearchPosition.SuspendLayout();
            this.tlpFindPrevNext.SuspendLayout();
            this.panel1.SuspendLayout();
            this.panel2.SuspendLayout();
            this.SuspendLayout();
            // 
            // grpSearchRange
            // 
            resources.ApplyResources(this.grpSearchRange, "grpSearchRange");
            this.grpSearchRange.Controls.Add(this.cmbSearchRange);
            this.grpSearchRange.Controls.Add(this.lblSearchRange);
            this.grpSearchRange.Name = "grpSearchRange";
            this.grpSearchRange.TabStop = false;
            this.toolTip.SetToolTip(this.grpSearchRange, resources.GetString("grpSearchRange.ToolTip"));
            // 
            // cmbSearchRange
            // 
            resources.ApplyResources(this.cmbSearchRange, "cmbSearchRange");
            this.cmbSearchRange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbSearchRange.FormattingEnabled = true;
            this.cmbSearchRange.Items.AddRange(new object[] {
            resources.GetString("cmbSearchRange.Items"),
            resources.GetString("cmbSearchRange.Items1")});
            this.cmbSearchRange.Name = "cmbSearchRange";
            this.toolTip.SetToolTip(this.cmbSearchRange, resources.GetString("cmbSearchRange.ToolTip"));
            // 
            // lblSearchRange
            // 
            resources.ApplyResources(this.lblSearchRange, "lblSearchRange");
            this.lblSearchRange.Name = "lblSearchRange";
            this.toolTip.SetToolTip(this.lblSearchRange, resources.GetString("lblSearchRange.ToolTip"));
            // 
            // grpSearchMethod
            // 
            resources.ApplyResources(this.grpSearchMethod, "grpSearchMethod");
            this.grpSearchMethod.Controls.Add(this.grpSearchMethodSub);
            this.grpSearchMethod.Controls.Add(this.cmbSearchMethod);
            this.grpSearchMethod.Controls.Add(this.label1);
            this.grpSearchMethod.Name = "grpSearchMethod";
            this.grpSearchMethod.TabStop = false;
            this.toolTip.SetToolTip(this.grpSearchMethod, resources.GetString("grpSearchMethod.ToolTip"));
            // 
            // grpSearchMethodSub
            // 
            resources.ApplyResources(this.grpSearchMethodSub, "grpSearchMethodSub");
            this.grpSearchMethodSub.Controls.Add(this.numSearchPoint);
            this.grpSearchMethodSub.Controls.Add(this.picHelp2);
            this.grpSearchMethodSub.Controls.Add(this.picHelp1);
            this.grpSearchMethodSub.Controls.Add(this.timeControl);
            this.grpSearchMethodSub.Controls.Add(this.cmbChange);
            this.grpSearchMethodSub.Controls.Add(this.cmbInOut);
            this.grpSearchMethodSub.Controls.Add(this.cmbSlope);
            this.grpSearchMethodSub.Controls.Add(this.numSearchValue3);
            this.grpSearchMethodSub.Controls.Add(this.numSearchValue1);
            this.grpSearchMethodSub.Controls.Add(this.numSearchValue2);
            this.grpSearchMethodSub.Controls.Add(this.dtpSearchTime);
            this.grpSearchMethodSub.Controls.Add(this.lblSearchItem3);
            this.grpSearchMethodSub.Controls.Add(this.lblSearchItem2);
            this.grpSearchMethodSub.Controls.Add(this.lblSearchItem1);
            this.grpSearchMethodSub.Controls.Add(this.cmbChannelDesignation);
            this.grpSearchMethodSub.Controls.Add(this.lblChannelDesignation);
            this.grpSearchMethodSub.Name = "grpSearchMethodSub";
            this.grpSearchMethodSub.TabStop = false;
            this.toolTip.SetToolTip(this.grpSearchMethodSub, resources.GetString("grpSearchMethodSub.ToolTip"));
            // 
            // numSearchPoint
            // 
            resources.ApplyResources(this.numSearchPoint, "numSearchPoint");
            this.numSearchPoint.Maximum = new decimal(new int[] {
            1410065408,
            2,
            0,
            0});
            this.numSearchPoint.Name = "numSearchPoint";
            // 
            // picHelp2
            // 
            resources.ApplyResources(this.picHelp2, "picHelp2");
            this.picHelp2.Image = global::BRILAVEL.GENNECT.One.TimeSeries.Properties.Resources.HELP;
            this.picHelp2.Name = "picHelp2";
            this.picHelp2.TabStop = false;
            this.toolTip.SetToolTip(this.picHelp2, resources.GetString("picHelp2.ToolTip"));
            // 
            // picHelp1
            // 
            resources.ApplyResources(this.picHelp1, "picHelp1");
            this.picHelp1.Image = global::BRILAVEL.GENNECT.One.TimeSeries.Properties.Resources.HELP;
            this.picHelp1.Name = "picHelp1";
            this.picHelp1.TabStop = false;
            this.toolTip.SetToolTip(this.picHelp1, resources.GetString("picHelp1.ToolTip"));
            // 
            // timeControl
            // 
            resources.ApplyResources(this.timeControl, "timeControl");
            this.timeControl.BackColor = System.Drawing.SystemColors.Window;
            this.timeControl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.timeControl.Max = double.MaxValue;
            this.timeControl.Min = 0D;
            this.timeControl.Name = "timeControl";
            this.toolTip.SetToolTip(this.timeControl, resources.GetString("timeControl.ToolTip"));
            this.timeControl.Value = 0D;
            // 
            // cmbChange
            // 
            resources.ApplyResources(this.cmbChange, "cmbChange");
            this.cmbChange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbChange.FormattingEnabled = true;
            this.cmbChange.Name = "cmbChange";
            this.toolTip.SetToolTip(this.cmbChange, resources.GetString("cmbChange.ToolTip"));
            // 
            // cmbInOut
            // 
            resources.ApplyResources(this.cmbInOut, "cmbInOut");
            this.cmbInOut.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbInOut.FormattingEnabled = true;
            this.cmbInOut.Name = "cmbInOut";
            this.toolTip.SetToolTip(this.cmbInOut, resources.GetString("cmbInOut.ToolTip"));
            // 
            // cmbSlope
            // 
            resources.ApplyResources(this.cmbSlope, "cmbSlope");
            this.cmbSlope.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbSlope.FormattingEnabled = true;
            this.cmbSlope.Name = "cmbSlope";
            this.toolTip.SetToolTip(this.cmbSlope, resources.GetString("cmbSlope.ToolTip"));
            // 
            // numSearchValue3
            // 
            resources.ApplyResources(this.numSearchValue3, "numSearchValue3");
            this.numSearchValue3.Name = "numSearchValue3";
            this.toolTip.SetToolTip(this.numSearchValue3, resources.GetString("numSearchValue3.ToolTip"));
            this.numSearchValue3.Value = 0D;
            // 
            // numSearchValue1
            // 
            resources.ApplyResources(this.numSearchValue1, "numSearchValue1");
            this.numSearchValue1.Name = "numSearchValue1";
            this.toolTip.SetToolTip(this.numSearchValue1, resources.GetString("numSearchValue1.ToolTip"));
            this.numSearchValue1.Value = 0D;
            // 
            // numSearchValue2
            // 
            resources.ApplyResources(this.numSearchValue2, "numSearchValue2");
            this.numSearchValue2.Name = "numSearchValue2";
            this.toolTip.SetToolTip(this.numSearchValue2, resources.GetString("numSearchValue2.ToolTip"));
            this.numSearchValue2.Value = 0D;
            // 
            // dtpSearchTime
            // 
            resources.ApplyResources(this.dtpSearchTime, "dtpSearchTime");
            this.dtpSearchTime.BackColor = System.Drawing.SystemColors.Window;
            this.dtpSearchTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.dtpSearchTime.Max = new System.DateTime(2020, 12, 31, 0, 0, 0, 0);
            this.dtpSearchTime.Min = new System.DateTime(2020, 1, 1, 0, 0, 0, 0);
            this.dtpSearchTime.Name = "dtpSearchTime";
            this.toolTip.SetToolTip(this.dtpSearchTime, resources.GetString("dtpSearchTime.ToolTip"));
            this.dtpSearchTime.Value = new System.DateTime(2020, 5, 1, 0, 0, 0, 0);
            // 
            // lblSearchItem3
            // 
            resources.ApplyResources(this.lblSearchItem3, "lblSearchItem3");
            this.lblSearchItem3.Name = "lblSearchItem3";
            this.toolTip.SetToolTip(this.lblSearchItem3, resources.GetString("lblSearchItem3.ToolTip"));
            // 
            // lblSearchItem2
            // 
            resources.ApplyResources(this.lblSearchItem2, "lblSearchItem2");
            this.lblSearchItem2.Name = "lblSearchItem2";
            this.toolTip.SetToolTip(this.lblSearchItem2, resources.GetString("lblSearchItem2.ToolTip"));
            // 
            // lblSearchItem1
            // 
            resources.ApplyResources(this.lblSearchItem1, "lblSearchItem1");
            this.lblSearchItem1.Name = "lblSearchItem1";
            this.toolTip.SetToolTip(this.lblSearchItem1, resources.GetString("lblSearchItem1.ToolTip"));
            // 
            // cmbChannelDesignation
            // 
            resources.ApplyResources(this.cmbChannelDesignation, "cmbChannelDesignation");
            this.cmbChannelDesignation.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.cmbChannelDesignation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbChannelDesignation.FormattingEnabled = true;
            this.cmbChannelDesignation.Name = "cmbChannelDesignation";
            this.toolTip.SetToolTip(this.cmbChannelDesignation, resources.GetString("cmbChannelDesignation.ToolTip"));
            this.cmbChannelDesignation.DrawItem += new System.Windows.Forms.DrawItemEventHandler(this.CmbChannelDesignation_DrawItem);
            // 
            // lblChannelDesignation
            // 
            resources.ApplyResources(this.lblChannelDesignation, "lblChannelDesignation");
            this.lblChannelDesignation.Name = "lblChannelDesignation";
            this.toolTip.SetToolTip(this.lblChannelDesignation, resources.GetString("lblChannelDesignation.ToolTip"));
            // 
            // cmbSearchMethod
            // 
            resources.ApplyResources(this.cmbSearchMethod, "cmbSearchMethod");
            this.cmbSearchMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbSearchMethod.FormattingEnabled = true;
            this.cmbSearchMethod.Items.AddRange(new object[] {
            resources.GetString("cmbSearchMethod.Items"),
            resources.GetString("cmbSearchMethod.Items1"),
            resources.GetString("cmbSearchMethod.Items2"),
            resources.GetString("cmbSearchMethod.Items3"),
            resources.GetString("cmbSearchMethod.Items4"),
            resources.GetString("cmbSearchMethod.Items5"),
            resources.GetString("cmbSearchMethod.Items6"),
            resources.GetString("cmbSearchMethod.Items7")});
            this.cmbSearchMethod.Name = "cmbSearchMethod";
            this.toolTip.SetToolTip(this.cmbSearchMethod, resources.GetString("cmbSearchMethod.ToolTip"));
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            this.toolTip.SetToolTip(this.label1, resources.GetString("label1.ToolTip"));
            // 
            // btnSearch
            // 
            resources.ApplyResources(this.btnSearch, "btnSearch");
            this.btnSearch.Image = global::BRILAVEL.GENNECT.One.TimeSeries.Properties.Resources.SEARCH_ABLE;
            this.btnSearch.Name = "btnSearch";
            this.toolTip.SetToolTip(this.btnSearch, resources.GetString("btnSearch.ToolTip"));
            this.btnSearch.UseVisualStyleBackColor = true;
            this.btnSearch.Click += new System.EventHandler(this.BtnSearch_Click);
            // 
            // grpSearchPosition
            // 
            resources.ApplyResources(this.grpSearchPosition, "grpSearchPosition");
            this.grpSearchPosition.Controls.Add(this.cmbCursor);
            this.grpSearchPosition.Controls.Add(this.btnCursorErase);
            this.grpSearchPosition.Controls.Add(this.btnMoveCursorEvent);
            this.grpSearchPosition.Controls.Add(this.btnMoveCursorThis);
            this.grpSearchPosition.Controls.Add(this.lblCursor);
            this.grpSearchPosition.Name = "grpSearchPosition";
            this.grpSearchPosition.TabStop = false;
            this.toolTip.SetToolTip(this.grpSearchPosition, resources.GetString("grpSearchPosition.ToolTip"));
            // 
            // cmbCursor
            // 
            resources.ApplyResources(this.cmbCursor, "cmbCursor");
            this.cmbCursor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbCursor.FormattingEnabled = true;
            this.cmbCursor.Items.AddRange(new object[] {
            resources.GetString("cmbCursor.Items"),
            resources.GetString("cmbCursor.Items1"),
            resources.GetString("cmbCursor.Items2")});
            this.cmbCursor.Name = "cmbCursor";
            this.toolTip.SetToolTip(this.cmbCursor, resources.GetString("cmbCursor.ToolTip"));
            // 
            // btnCursorErase
            // 
            resources.ApplyResources(this.btnCursorErase, "btnCursorErase");
            this.btnCursorErase.Name = "btnCursorErase";
            this.toolTip.SetToolTip(this.btnCursorErase, resources.GetString("btnCursorErase.ToolTip"));
            this.btnCursorErase.UseVisualStyleBackColor = true;
            this.btnCursorErase.Click += new System.EventHandler(this.BtnCursorErase_Click);
            // 
            // btnMoveCursorEvent
            // 
            resources.ApplyResources(this.btnMoveCursorEvent, "btnMoveCursorEvent");
            this.btnMoveCursorEvent.Name = "btnMoveCursorEvent";
            this.toolTip.SetToolTip(this.btnMoveCursorEvent, resources.GetString("btnMoveCursorEvent.ToolTip"));
            this.btnMoveCursorEvent.UseVisualStyleBackColor = true;
            this.btnMoveCursorEvent.Click += new System.EventHandler(this.BtnMoveCursorEvent_Click);
            // 
            // btnMoveCursorThis
            // 
            resources.ApplyResources(this.btnMoveCursorThis, "btnMoveCursorThis");
            this.btnMoveCursorThis.Name = "btnMoveCursorThis";
            this.toolTip.SetToolTip(this.btnMoveCursorThis, resources.GetString("btnMoveCursorThis.ToolTip"));
            this.btnMoveCursorThis.UseVisualStyleBackColor = true;
            this.btnMoveCursorThis.Click += new System.EventHandler(this.BtnMoveCursorThis_Click);
            // 
            // lblCursor
            // 
            resources.ApplyResources(this.lblCursor, "lblCursor");
            this.lblCursor.Name = "lblCursor";
            this.toolTip.SetToolTip(this.lblCursor, resources.GetString("lblCursor.ToolTip"));
            // 
            // tlpFindPrevNext
            // 
            resources.ApplyResources(this.tlpFindPrevNext, "tlpFindPrevNext");
            this.tlpFindPrevNext.Controls.Add(this.btnPrev, 0, 0);
            this.tlpFindPrevNext.Controls.Add(this.btnNext, 1, 0);
            this.tlpFindPrevNext.Name = "tlpFindPrevNext";
            this.toolTip.SetToolTip(this.tlpFindPrevNext, resources.GetString("tlpFindPrevNext.ToolTip"));
            // 
            // btnPrev
            // 
            resources.ApplyResources(this.btnPrev, "btnPrev");
            this.btnPrev.Name = "btnPrev";
            this.toolTip.SetToolTip(this.btnPrev, resources.GetString("btnPrev.ToolTip"));
            this.btnPrev.UseVisualStyleBackColor = true;
            this.btnPrev.Click += new System.EventHandler(this.BtnPrev_Click);
            // 
            // btnNext
            // 
            resources.ApplyResources(this.btnNext, "btnNext");
            this.btnNext.Name = "btnNext";
            this.toolTip.SetToolTip(this.btnNext, resources.GetString("btnNext.ToolTip"));
            this.btnNext.UseVisualStyleBackColor = true;
            this.btnNext.Click += new System.EventHandler(this.BtnNext_Click);
            // 
            // panel1
            // 
            resources.ApplyResources(this.panel1, "panel1");
            this.panel1.Controls.Add(this.panel2);
            this.panel1.Controls.Add(this.tlpFindPrevNext);
            this.panel1.Controls.Add(this.btnSearch);
            this.panel1.Name = "panel1";
            this.toolTip.SetToolTip(this.panel1, resources.GetString("panel1.ToolTip"));
            // 
            // panel2
            // 
            resources.ApplyResources(this.panel2, "panel2");
            this.panel2.Controls.Add(this.grpSearchPosition);
            this.panel2.Name = "panel2";
            this.toolTip.SetToolTip(this.panel2, resources.GetString("panel2.ToolTip"));
            // 
            // WaveformPanel
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.grpSearchMethod);
            this.Controls.Add(this.grpSearchRange);
            this.Name = "WaveformPanel";
            this.toolTip.SetToolTip(this, resources.GetString("$this.ToolTip"));
            this.Load += new System.EventHandler(this.WaveformPanel_Load);
            this.grpSearchRange.ResumeLayout(false);
            this.grpSearchRange.PerformLayout();
            this.grpSearchMethod.ResumeLayout(false);
            this.grpSearchMethod.PerformLayout();
            this.grpSearchMethodSub.ResumeLayout(false);
            this.grpSearchMethodSub.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numSearchPoint)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picHelp2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picHelp1)).EndInit();
            this.grpSearchPosition.ResumeLayout(false);
            this.grpSearchPosition.PerformLayout();
            this.tlpFindPrevNext.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.panel2.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.GroupBox grpSearchRange;
        private System.Windows.Forms.ComboBox cmbSearchRange;
        private System.Windows.Forms.Label lblSearchRange;
        private System.Windows.Forms.GroupBox grpSearchMethod;
        private System.Windows.Forms.ComboBox cmbChannelDesignation;
        private System.Windows.Forms.ComboBox cmbSearchMethod;
        private System.Windows.Forms.Label lblChannelDesignation;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.GroupBox grpSearchMethodSub;
        private System.Windows.Forms.Label lblSearchItem3;
        private System.Windows.Forms.Label lblSearchItem2;
        private System.Windows.Forms.Label lblSearchItem1;
        private Panels.HDateTimeCtrl dtpSearchTime;
        private System.Windows.Forms.ComboBox cmbChange;
        private System.Windows.Forms.ComboBox cmbInOut;
        private System.Windows.Forms.ComboBox cmbSlope;
        private Panels.View.UnitValueControl numSearchValue3;
        private Panels.View.UnitValueControl numSearchValue1;
        private Panels.View.UnitValueControl numSearchValue2;
        private System.Windows.Forms.Button btnSearch;
        private System.Windows.Forms.GroupBox grpSearchPosition;
        private System.Windows.Forms.ComboBox cmbCursor;
        private System.Windows.Forms.Button btnCursorErase;
        private System.Windows.Forms.Button btnMoveCursorEvent;
        private System.Windows.Forms.Button btnMoveCursorThis;
        private System.Windows.Forms.Label lblCursor;
        private System.Windows.Forms.TableLayoutPanel tlpFindPrevNext;
        private System.Windows.Forms.Button btnPrev;
        private System.Windows.Forms.Button btnNext;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Panel panel2;
        private Panels.HTimeControl timeControl;
        private System.Windows.Forms.PictureBox picHelp1;
        private System.Windows.Forms.ToolTip toolTip;
        private System.Windows.Forms.PictureBox picHelp2;
        private System.Windows.Forms.NumericUpDown numSearchPoint;
    }
}
