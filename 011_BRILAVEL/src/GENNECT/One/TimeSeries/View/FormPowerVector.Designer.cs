namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    partial class FormPowerVector
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormPowerVector));
            this.numDegree = new System.Windows.Forms.NumericUpDown();
            this.label15 = new System.Windows.Forms.Label();
            this.cmbScale = new System.Windows.Forms.ComboBox();
            this.label14 = new System.Windows.Forms.Label();
            this.grpCH = new System.Windows.Forms.GroupBox();
            this.grpMode = new System.Windows.Forms.GroupBox();
            this.radSecondary = new System.Windows.Forms.RadioButton();
            this.radPrimary = new System.Windows.Forms.RadioButton();
            this.lblCH8_ID_UNIT = new System.Windows.Forms.Label();
            this.lblCH8_UD_UNIT = new System.Windows.Forms.Label();
            this.lblCH7_ID_UNIT = new System.Windows.Forms.Label();
            this.lblCH7_UD_UNIT = new System.Windows.Forms.Label();
            this.lblCH6_ID_UNIT = new System.Windows.Forms.Label();
            this.lblCH6_UD_UNIT = new System.Windows.Forms.Label();
            this.lblCH5_ID_UNIT = new System.Windows.Forms.Label();
            this.lblCH5_UD_UNIT = new System.Windows.Forms.Label();
            this.lblCH4_ID_UNIT = new System.Windows.Forms.Label();
            this.lblCH4_UD_UNIT = new System.Windows.Forms.Label();
            this.lblCH3_ID_UNIT = new System.Windows.Forms.Label();
            this.lblCH3_UD_UNIT = new System.Windows.Forms.Label();
            this.lblCH2_ID_UNIT = new System.Windows.Forms.Label();
            this.lblCH2_UD_UNIT = new System.Windows.Forms.Label();
            this.lblCH1_ID_UNIT = new System.Windows.Forms.Label();
            this.lblCH1_UD_UNIT = new System.Windows.Forms.Label();
            this.lblCH8_ID = new System.Windows.Forms.Label();
            this.lblCH8_UD = new System.Windows.Forms.Label();
            this.lblCH8_IA_UNIT = new System.Windows.Forms.Label();
            this.lblCH8_IA = new System.Windows.Forms.Label();
            this.lblCH8_UV_UNIT = new System.Windows.Forms.Label();
            this.lblCH8_UV = new System.Windows.Forms.Label();
            this.label30 = new System.Windows.Forms.Label();
            this.label32 = new System.Windows.Forms.Label();
            this.lblCH7_ID = new System.Windows.Forms.Label();
            this.lblCH7_UD = new System.Windows.Forms.Label();
            this.lblCH7_IA_UNIT = new System.Windows.Forms.Label();
            this.lblCH7_IA = new System.Windows.Forms.Label();
            this.lblCH7_UV_UNIT = new System.Windows.Forms.Label();
            this.lblCH7_UV = new System.Windows.Forms.Label();
            this.label41 = new System.Windows.Forms.Label();
            this.label42 = new System.Windows.Forms.Label();
            this.lblCH6_ID = new System.Windows.Forms.Label();
            this.lblCH6_UD = new System.Windows.Forms.Label();
            this.lblCH6_IA_UNIT = new System.Windows.Forms.Label();
            this.lblCH6_IA = new System.Windows.Forms.Label();
            this.lblCH6_UV_UNIT = new System.Windows.Forms.Label();
            this.lblCH6_UV = new System.Windows.Forms.Label();
            this.label22 = new System.Windows.Forms.Label();
            this.label24 = new System.Windows.Forms.Label();
            this.lblCH5_ID = new System.Windows.Forms.Label();
            this.lblCH5_UD = new System.Windows.Forms.Label();
            this.lblCH5_IA_UNIT = new System.Windows.Forms.Label();
            this.lblCH5_IA = new System.Windows.Forms.Label();
            this.lblCH5_UV_UNIT = new System.Windows.Forms.Label();
            this.lblCH5_UV = new System.Windows.Forms.Label();
            this.label33 = new System.Windows.Forms.Label();
            this.label34 = new System.Windows.Forms.Label();
            this.lblCH4_ID = new System.Windows.Forms.Label();
            this.lblCH4_UD = new System.Windows.Forms.Label();
            this.lblCH4_IA_UNIT = new System.Windows.Forms.Label();
            this.lblCH4_IA = new System.Windows.Forms.Label();
            this.lblCH4_UV_UNIT = new System.Windows.Forms.Label();
            this.lblCH4_UV = new System.Windows.Forms.Label();
            this.label17 = new System.Windows.Forms.Label();
            this.label18 = new System.Windows.Forms.Label();
            this.lblCH3_ID = new System.Windows.Forms.Label();
            this.lblCH3_UD = new System.Windows.Forms.Label();
            this.lblCH3_IA_UNIT = new System.Windows.Forms.Label();
            this.lblCH3_IA = new System.Windows.Forms.Label();
            this.lblCH3_UV_UNIT = new System.Windows.Forms.Label();
            this.lblCH3_UV = new System.Windows.Forms.Label();
            this.label25 = new System.Windows.Forms.Label();
            this.label26 = new System.Windows.Forms.Label();
            this.lblCH2_ID = new System.Windows.Forms.Label();
            this.lblCH2_UD = new System.Windows.Forms.Label();
            this.lblCH2_IA_UNIT = new System.Windows.Forms.Label();
            this.lblCH2_IA = new System.Windows.Forms.Label();
            this.lblCH2_UV_UNIT = new System.Windows.Forms.Label();
            this.lblCH2_UV = new System.Windows.Forms.Label();
            this.label11 = new System.Windows.Forms.Label();
            this.label12 = new System.Windows.Forms.Label();
            this.lblCH1_ID = new System.Windows.Forms.Label();
            this.lblCH1_UD = new System.Windows.Forms.Label();
            this.lblCH1_IA_UNIT = new System.Windows.Forms.Label();
            this.lblCH1_IA = new System.Windows.Forms.Label();
            this.lblCH1_UV_UNIT = new System.Windows.Forms.Label();
            this.lblCH1_UV = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.btnCH8 = new System.Windows.Forms.Button();
            this.btnCH7 = new System.Windows.Forms.Button();
            this.btnCH6 = new System.Windows.Forms.Button();
            this.btnCH5 = new System.Windows.Forms.Button();
            this.btnCH4 = new System.Windows.Forms.Button();
            this.btnCH3 = new System.Windows.Forms.Button();
            this.btnCH2 = new System.Windows.Forms.Button();
            this.btnCH1 = new System.Windows.Forms.Button();
            this.btnScreenShot = new System.Windows.Forms.Button();
            this.pnlVector = new System.Windows.Forms.Panel();
            this.hvcVectorControl = new HarmonicVectorControl();
            ((System.ComponentModel.ISupportInitialize)(this.numDegree)).BeginInit();
            this.grpCH.SuspendLayout();
            this.grpMode.SuspendLayout();
            this.pnlVector.SuspendLayout();
            this.SuspendLayout();
            // 
            // numDegree
            // 
            resources.ApplyResources(this.numDegree, "numDegree");
            this.numDegree.Name = "numDegree";
            this.numDegree.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
            // 
            // label15
            // 
            resources.ApplyResources(this.label15, "label15");
            this.label15.Name = "label15";
            // 
            // cmbScale
            // 
            resources.ApplyResources(this.cmbScale, "cmbScale");
            this.cmbScale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbScale.FormattingEnabled = true;
            this.cmbScale.Items.AddRange(new object[] {
            resources.GetString("cmbScale.Items"),
            resources.GetString("cmbScale.Items1"),
            resources.GetString("cmbScale.Items2")});
            this.cmbScale.Name = "cmbScale";
            // 
            // label14
            // 
            resources.ApplyResources(this.label14, "label14");
            this.label14.Name = "label14";
            // 
            // grpCH
            // 
            resources.ApplyResources(this.grpCH, "grpCH");
            this.grpCH.Controls.Add(this.grpMode);
            this.grpCH.Controls.Add(this.lblCH8_ID_UNIT);
            this.grpCH.Controls.Add(this.lblCH8_UD_UNIT);
            this.grpCH.Controls.Add(this.lblCH7_ID_UNIT);
            this.grpCH.Controls.Add(this.lblCH7_UD_UNIT);
            this.grpCH.Controls.Add(this.lblCH6_ID_UNIT);
            this.grpCH.Controls.Add(this.lblCH6_UD_UNIT);
            this.grpCH.Controls.Add(this.lblCH5_ID_UNIT);
            this.grpCH.Controls.Add(this.lblCH5_UD_UNIT);
            this.grpCH.Controls.Add(this.lblCH4_ID_UNIT);
            this.grpCH.Controls.Add(this.lblCH4_UD_UNIT);
            this.grpCH.Controls.Add(this.lblCH3_ID_UNIT);
            this.grpCH.Controls.Add(this.lblCH3_UD_UNIT);
            this.grpCH.Controls.Add(this.lblCH2_ID_UNIT);
            this.grpCH.Controls.Add(this.lblCH2_UD_UNIT);
            this.grpCH.Controls.Add(this.lblCH1_ID_UNIT);
            this.grpCH.Controls.Add(this.lblCH1_UD_UNIT);
            this.grpCH.Controls.Add(this.lblCH8_ID);
            this.grpCH.Controls.Add(this.lblCH8_UD);
            this.grpCH.Controls.Add(this.lblCH8_IA_UNIT);
            this.grpCH.Controls.Add(this.lblCH8_IA);
            this.grpCH.Controls.Add(this.lblCH8_UV_UNIT);
            this.grpCH.Controls.Add(this.lblCH8_UV);
            this.grpCH.Controls.Add(this.label30);
            this.grpCH.Controls.Add(this.label32);
            this.grpCH.Controls.Add(this.lblCH7_ID);
            this.grpCH.Controls.Add(this.lblCH7_UD);
            this.grpCH.Controls.Add(this.lblCH7_IA_UNIT);
            this.grpCH.Controls.Add(this.lblCH7_IA);
            this.grpCH.Controls.Add(this.lblCH7_UV_UNIT);
            this.grpCH.Controls.Add(this.lblCH7_UV);
            this.grpCH.Controls.Add(this.label41);
            this.grpCH.Controls.Add(this.label42);
            this.grpCH.Controls.Add(this.lblCH6_ID);
            this.grpCH.Controls.Add(this.lblCH6_UD);
            this.grpCH.Controls.Add(this.lblCH6_IA_UNIT);
            this.grpCH.Controls.Add(this.lblCH6_IA);
            this.grpCH.Controls.Add(this.lblCH6_UV_UNIT);
            this.grpCH.Controls.Add(this.lblCH6_UV);
            this.grpCH.Controls.Add(this.label22);
            this.grpCH.Controls.Add(this.label24);
            this.grpCH.Controls.Add(this.lblCH5_ID);
            this.grpCH.Controls.Add(this.lblCH5_UD);
            this.grpCH.Controls.Add(this.lblCH5_IA_UNIT);
            this.grpCH.Controls.Add(this.lblCH5_IA);
            this.grpCH.Controls.Add(this.lblCH5_UV_UNIT);
            this.grpCH.Controls.Add(this.lblCH5_UV);
            this.grpCH.Controls.Add(this.label33);
            this.grpCH.Controls.Add(this.label34);
            this.grpCH.Controls.Add(this.lblCH4_ID);
            this.grpCH.Controls.Add(this.lblCH4_UD);
            this.grpCH.Controls.Add(this.lblCH4_IA_UNIT);
            this.grpCH.Controls.Add(this.lblCH4_IA);
            this.grpCH.Controls.Add(this.lblCH4_UV_UNIT);
            this.grpCH.Controls.Add(this.lblCH4_UV);
            this.grpCH.Controls.Add(this.label17);
            this.grpCH.Controls.Add(this.label18);
            this.grpCH.Controls.Add(this.lblCH3_ID);
            this.grpCH.Controls.Add(this.lblCH3_UD);
            this.grpCH.Controls.Add(this.lblCH3_IA_UNIT);
            this.grpCH.Controls.Add(this.lblCH3_IA);
            this.grpCH.Controls.Add(this.lblCH3_UV_UNIT);
            this.grpCH.Controls.Add(this.lblCH3_UV);
            this.grpCH.Controls.Add(this.label25);
            this.grpCH.Controls.Add(this.label26);
            this.grpCH.Controls.Add(this.lblCH2_ID);
            this.grpCH.Controls.Add(this.lblCH2_UD);
            this.grpCH.Controls.Add(this.lblCH2_IA_UNIT);
            this.grpCH.Controls.Add(this.lblCH2_IA);
            this.grpCH.Controls.Add(this.lblCH2_UV_UNIT);
            this.grpCH.Controls.Add(this.lblCH2_UV);
            this.grpCH.Controls.Add(this.label11);
            this.grpCH.Controls.Add(this.label12);
            this.grpCH.Controls.Add(this.lblCH1_ID);
            this.grpCH.Controls.Add(this.lblCH1_UD);
            this.grpCH.Controls.Add(this.lblCH1_IA_UNIT);
            this.grpCH.Controls.Add(this.lblCH1_IA);
            this.grpCH.Controls.Add(this.lblCH1_UV_UNIT);
            this.grpCH.Controls.Add(this.lblCH1_UV);
            this.grpCH.Controls.Add(this.label2);
            this.grpCH.Controls.Add(this.label1);
            this.grpCH.Controls.Add(this.btnCH8);
            this.grpCH.Controls.Add(this.btnCH7);
            this.grpCH.Controls.Add(this.btnCH6);
            this.grpCH.Controls.Add(this.btnCH5);
            this.grpCH.Controls.Add(this.btnCH4);
            this.grpCH.Controls.Add(this.btnCH3);
            this.grpCH.Controls.Add(this.btnCH2);
            this.grpCH.Controls.Add(this.btnCH1);
            this.grpCH.Name = "grpCH";
            this.grpCH.TabStop = false;
            // 
            // grpMode
            // 
            resources.ApplyResources(this.grpMode, "grpMode");
            this.grpMode.Controls.Add(this.radSecondary);
            this.grpMode.Controls.Add(this.radPrimary);
            this.grpMode.Name = "grpMode";
            this.grpMode.TabStop = false;
            // 
            // radSecondary
            // 
            resources.ApplyResources(this.radSecondary, "radSecondary");
            this.radSecondary.Name = "radSecondary";
            this.radSecondary.UseVisualStyleBackColor = true;
            // 
            // radPrimary
            // 
            resources.ApplyResources(this.radPrimary, "radPrimary");
            this.radPrimary.Checked = true;
            this.radPrimary.Name = "radPrimary";
            this.radPrimary.TabStop = true;
            this.radPrimary.UseVisualStyleBackColor = true;
            // 
            // lblCH8_ID_UNIT
            // 
            resources.ApplyResources(this.lblCH8_ID_UNIT, "lblCH8_ID_UNIT");
            this.lblCH8_ID_UNIT.Name = "lblCH8_ID_UNIT";
            // 
            // lblCH8_UD_UNIT
            // 
            resources.ApplyResources(this.lblCH8_UD_UNIT, "lblCH8_UD_UNIT");
            this.lblCH8_UD_UNIT.Name = "lblCH8_UD_UNIT";
            // 
            // lblCH7_ID_UNIT
            // 
            resources.ApplyResources(this.lblCH7_ID_UNIT, "lblCH7_ID_UNIT");
            this.lblCH7_ID_UNIT.Name = "lblCH7_ID_UNIT";
            // 
            // lblCH7_UD_UNIT
            // 
            resources.ApplyResources(this.lblCH7_UD_UNIT, "lblCH7_UD_UNIT");
            this.lblCH7_UD_UNIT.Name = "lblCH7_UD_UNIT";
            // 
            // lblCH6_ID_UNIT
            // 
            resources.ApplyResources(this.lblCH6_ID_UNIT, "lblCH6_ID_UNIT");
            this.lblCH6_ID_UNIT.Name = "lblCH6_ID_UNIT";
            // 
            // lblCH6_UD_UNIT
            // 
            resources.ApplyResources(this.lblCH6_UD_UNIT, "lblCH6_UD_UNIT");
            this.lblCH6_UD_UNIT.Name = "lblCH6_UD_UNIT";
            // 
            // lblCH5_ID_UNIT
            // 
            resources.ApplyResources(this.lblCH5_ID_UNIT, "lblCH5_ID_UNIT");
            this.lblCH5_ID_UNIT.Name = "lblCH5_ID_UNIT";
            // 
            // lblCH5_UD_UNIT
            // 
            resources.ApplyResources(this.lblCH5_UD_UNIT, "lblCH5_UD_UNIT");
            this.lblCH5_UD_UNIT.Name = "lblCH5_UD_UNIT";
            // 
            // lblCH4_ID_UNIT
            // 
            resources.ApplyResources(this.lblCH4_ID_UNIT, "lblCH4_ID_UNIT");
            this.lblCH4_ID_UNIT.Name = "lblCH4_ID_UNIT";
            // 
            // lblCH4_UD_UNIT
            // 
            resources.ApplyResources(this.lblCH4_UD_UNIT, "lblCH4_UD_UNIT");
            this.lblCH4_UD_UNIT.Name = "lblCH4_UD_UNIT";
            // 
            // lblCH3_ID_UNIT
            // 
            resources.ApplyResources(this.lblCH3_ID_UNIT, "lblCH3_ID_UNIT");
            this.lblCH3_ID_UNIT.Name = "lblCH3_ID_UNIT";
            // 
            // lblCH3_UD_UNIT
            // 
            resources.ApplyResources(this.lblCH3_UD_UNIT, "lblCH3_UD_UNIT");
            this.lblCH3_UD_UNIT.Name = "lblCH3_UD_UNIT";
            // 
            // lblCH2_ID_UNIT
            // 
            resources.ApplyResources(this.lblCH2_ID_UNIT, "lblCH2_ID_UNIT");
            this.lblCH2_ID_UNIT.Name = "lblCH2_ID_UNIT";
            // 
            // lblCH2_UD_UNIT
            // 
            resources.ApplyResources(this.lblCH2_UD_UNIT, "lblCH2_UD_UNIT");
            this.lblCH2_UD_UNIT.Name = "lblCH2_UD_UNIT";
            // 
            // lblCH1_ID_UNIT
            // 
            resources.ApplyResources(this.lblCH1_ID_UNIT, "lblCH1_ID_UNIT");
            this.lblCH1_ID_UNIT.Name = "lblCH1_ID_UNIT";
            // 
            // lblCH1_UD_UNIT
            // 
            resources.ApplyResources(this.lblCH1_UD_UNIT, "lblCH1_UD_UNIT");
            this.lblCH1_UD_UNIT.Name = "lblCH1_UD_UNIT";
            // 
            // lblCH8_ID
            // 
            resources.ApplyResources(this.lblCH8_ID, "lblCH8_ID");
            this.lblCH8_ID.Name = "lblCH8_ID";
            // 
            // lblCH8_UD
            // 
            resources.ApplyResources(this.lblCH8_UD, "lblCH8_UD");
            this.lblCH8_UD.Name = "lblCH8_UD";
            // 
            // lblCH8_IA_UNIT
            // 
            resources.ApplyResources(this.lblCH8_IA_UNIT, "lblCH8_IA_UNIT");
            this.lblCH8_IA_UNIT.Name = "lblCH8_IA_UNIT";
            // 
            // lblCH8_IA
            // 
            resources.ApplyResources(this.lblCH8_IA, "lblCH8_IA");
            this.lblCH8_IA.Name = "lblCH8_IA";
            // 
            // lblCH8_UV_UNIT
            // 
            resources.ApplyResources(this.lblCH8_UV_UNIT, "lblCH8_UV_UNIT");
            this.lblCH8_UV_UNIT.Name = "lblCH8_UV_UNIT";
            // 
            // lblCH8_UV
            // 
            resources.ApplyResources(this.lblCH8_UV, "lblCH8_UV");
            this.lblCH8_UV.Name = "lblCH8_UV";
            // 
            // label30
            // 
            resources.ApplyResources(this.label30, "label30");
            this.label30.Name = "label30";
            // 
            // label32
            // 
            resources.ApplyResources(this.label32, "label32");
            this.label32.Name = "label32";
            // 
            // lblCH7_ID
            // 
            resources.ApplyResources(this.lblCH7_ID, "lblCH7_ID");
            this.lblCH7_ID.Name = "lblCH7_ID";
            // 
            // lblCH7_UD
            // 
            resources.ApplyResources(this.lblCH7_UD, "lblCH7_UD");
            this.lblCH7_UD.Name = "lblCH7_UD";
            // 
            // lblCH7_IA_UNIT
            // 
            resources.ApplyResources(this.lblCH7_IA_UNIT, "lblCH7_IA_UNIT");
            this.lblCH7_IA_UNIT.Name = "lblCH7_IA_UNIT";
            // 
            // lblCH7_IA
            // 
            resources.ApplyResources(this.lblCH7_IA, "lblCH7_IA");
            this.lblCH7_IA.Name = "lblCH7_IA";
            // 
            // lblCH7_UV_UNIT
            // 
            resources.ApplyResources(this.lblCH7_UV_UNIT, "lblCH7_UV_UNIT");
            this.lblCH7_UV_UNIT.Name = "lblCH7_UV_UNIT";
            // 
            // lblCH7_UV
            // 
            resources.ApplyResources(this.lblCH7_UV, "lblCH7_UV");
            this.lblCH7_UV.Name = "lblCH7_UV";
            // 
            // label41
            // 
            resources.ApplyResources(this.label41, "label41");
            this.label41.Name = "label41";
            // 
            // label42
            // 
            resources.ApplyResources(this.label42, "label42");
            this.label42.Name = "label42";
            // 
            // lblCH6_ID
            // 
            resources.ApplyResources(this.lblCH6_ID, "lblCH6_ID");
            this.lblCH6_ID.Name = "lblCH6_ID";
            // 
            // lblCH6_UD
            // 
            resources.ApplyResources(this.lblCH6_UD, "lblCH6_UD");
            this.lblCH6_UD.Name = "lblCH6_UD";
            // 
            // lblCH6_IA_UNIT
            // 
            resources.ApplyResources(this.lblCH6_IA_UNIT, "lblCH6_IA_UNIT");
            this.lblCH6_IA_UNIT.Name = "lblCH6_IA_UNIT";
            // 
            // lblCH6_IA
            // 
            resources.ApplyResources(this.lblCH6_IA, "lblCH6_IA");
            this.lblCH6_IA.Name = "lblCH6_IA";
            // 
            // lblCH6_UV_UNIT
            // 
            resources.ApplyResources(this.lblCH6_UV_UNIT, "lblCH6_UV_UNIT");
            this.lblCH6_UV_UNIT.Name = "lblCH6_UV_UNIT";
            // 
            // lblCH6_UV
            // 
            resources.ApplyResources(this.lblCH6_UV, "lblCH6_UV");
            this.lblCH6_UV.Name = "lblCH6_UV";
            // 
            // label22
            // 
            resources.ApplyResources(this.label22, "label22");
            this.label22.Name = "label22";
            // 
            // label24
            // 
            resources.ApplyResources(this.label24, "label24");
            this.label24.Name = "label24";
            // 
            // lblCH5_ID
            // 
            resources.ApplyResources(this.lblCH5_ID, "lblCH5_ID");
            this.lblCH5_ID.Name = "lblCH5_ID";
            // 
            // lblCH5_UD
            // 
            resources.ApplyResources(this.lblCH5_UD, "lblCH5_UD");
            this.lblCH5_UD.Name = "lblCH5_UD";
            // 
            // lblCH5_IA_UNIT
            // 
            resources.ApplyResources(this.lblCH5_IA_UNIT, "lblCH5_IA_UNIT");
            this.lblCH5_IA_UNIT.Name = "lblCH5_IA_UNIT";
            // 
            // lblCH5_IA
            // 
            resources.ApplyResources(this.lblCH5_IA, "lblCH5_IA");
            this.lblCH5_IA.Name = "lblCH5_IA";
            // 
            // lblCH5_UV_UNIT
            // 
            resources.ApplyResources(this.lblCH5_UV_UNIT, "lblCH5_UV_UNIT");
            this.lblCH5_UV_UNIT.Name = "lblCH5_UV_UNIT";
            // 
            // lblCH5_UV
            // 
            resources.ApplyResources(this.lblCH5_UV, "lblCH5_UV");
            this.lblCH5_UV.Name = "lblCH5_UV";
            // 
            // label33
            // 
            resources.ApplyResources(this.label33, "label33");
            this.label33.Name = "label33";
            // 
            // label34
            // 
            resources.ApplyResources(this.label34, "label34");
            this.label34.Name = "label34";
            // 
            // lblCH4_ID
            // 
            resources.ApplyResources(this.lblCH4_ID, "lblCH4_ID");
            this.lblCH4_ID.Name = "lblCH4_ID";
            // 
            // lblCH4_UD
            // 
            resources.ApplyResources(this.lblCH4_UD, "lblCH4_UD");
            this.lblCH4_UD.Name = "lblCH4_UD";
            // 
            // lblCH4_IA_UNIT
            // 
            resources.ApplyResources(this.lblCH4_IA_UNIT, "lblCH4_IA_UNIT");
            this.lblCH4_IA_UNIT.Name = "lblCH4_IA_UNIT";
            // 
            // lblCH4_IA
            // 
            resources.ApplyResources(this.lblCH4_IA, "lblCH4_IA");
            this.lblCH4_IA.Name = "lblCH4_IA";
            // 
            // lblCH4_UV_UNIT
            // 
            resources.ApplyResources(this.lblCH4_UV_UNIT, "lblCH4_UV_UNIT");
            this.lblCH4_UV_UNIT.Name = "lblCH4_UV_UNIT";
            // 
            // lblCH4_UV
            // 
            resources.ApplyResources(this.lblCH4_UV, "lblCH4_UV");
            this.lblCH4_UV.Name = "lblCH4_UV";
            // 
            // label17
            // 
            resources.ApplyResources(this.label17, "label17");
            this.label17.Name = "label17";
            // 
            // label18
            // 
            resources.ApplyResources(this.label18, "label18");
            this.label18.Name = "label18";
            // 
            // lblCH3_ID
            // 
            resources.ApplyResources(this.lblCH3_ID, "lblCH3_ID");
            this.lblCH3_ID.Name = "lblCH3_ID";
            // 
            // lblCH3_UD
            // 
            resources.ApplyResources(this.lblCH3_UD, "lblCH3_UD");
            this.lblCH3_UD.Name = "lblCH3_UD";
            // 
            // lblCH3_IA_UNIT
            // 
            resources.ApplyResources(this.lblCH3_IA_UNIT, "lblCH3_IA_UNIT");
            this.lblCH3_IA_UNIT.Name = "lblCH3_IA_UNIT";
            // 
            // lblCH3_IA
            // 
            resources.ApplyResources(this.lblCH3_IA, "lblCH3_IA");
            this.lblCH3_IA.Name = "lblCH3_IA";
            // 
            // lblCH3_UV_UNIT
            // 
            resources.ApplyResources(this.lblCH3_UV_UNIT, "lblCH3_UV_UNIT");
            this.lblCH3_UV_UNIT.Name = "lblCH3_UV_UNIT";
            // 
            // lblCH3_UV
            // 
            resources.ApplyResources(this.lblCH3_UV, "lblCH3_UV");
            this.lblCH3_UV.Name = "lblCH3_UV";
            // 
            // label25
            // 
            resources.ApplyResources(this.label25, "label25");
            this.label25.Name = "label25";
            // 
            // label26
            // 
            resources.ApplyResources(this.label26, "label26");
            this.label26.Name = "label26";
            // 
            // lblCH2_ID
            // 
            resources.ApplyResources(this.lblCH2_ID, "lblCH2_ID");
            this.lblCH2_ID.Name = "lblCH2_ID";
            // 
            // lblCH2_UD
            // 
            resources.ApplyResources(this.lblCH2_UD, "lblCH2_UD");
            this.lblCH2_UD.Name = "lblCH2_UD";
            // 
            // lblCH2_IA_UNIT
            // 
            resources.ApplyResources(this.lblCH2_IA_UNIT, "lblCH2_IA_UNIT");
            this.lblCH2_IA_UNIT.Name = "lblCH2_IA_UNIT";
            // 
            // lblCH2_IA
            // 
            resources.ApplyResources(this.lblCH2_IA, "lblCH2_IA");
            this.lblCH2_IA.Name = "lblCH2_IA";
            // 
            // lblCH2_UV_UNIT
            // 
            resources.ApplyResources(this.lblCH2_UV_UNIT, "lblCH2_UV_UNIT");
            this.lblCH2_UV_UNIT.Name = "lblCH2_UV_UNIT";
            // 
            // lblCH2_UV
            // 
            resources.ApplyResources(this.lblCH2_UV, "lblCH2_UV");
            this.lblCH2_UV.Name = "lblCH2_UV";
            // 
            // label11
            // 
            resources.ApplyResources(this.label11, "label11");
            this.label11.Name = "label11";
            // 
            // label12
            // 
            resources.ApplyResources(this.label12, "label12");
            this.label12.Name = "label12";
            // 
            // lblCH1_ID
            // 
            resources.ApplyResources(this.lblCH1_ID, "lblCH1_ID");
            this.lblCH1_ID.Name = "lblCH1_ID";
            // 
            // lblCH1_UD
            // 
            resources.ApplyResources(this.lblCH1_UD, "lblCH1_UD");
            this.lblCH1_UD.Name = "lblCH1_UD";
            // 
            // lblCH1_IA_UNIT
            // 
            resources.ApplyResources(this.lblCH1_IA_UNIT, "lblCH1_IA_UNIT");
            this.lblCH1_IA_UNIT.Name = "lblCH1_IA_UNIT";
            // 
            // lblCH1_IA
            // 
            resources.ApplyResources(this.lblCH1_IA, "lblCH1_IA");
            this.lblCH1_IA.Name = "lblCH1_IA";
            // 
            // lblCH1_UV_UNIT
            // 
            resources.ApplyResources(this.lblCH1_UV_UNIT, "lblCH1_UV_UNIT");
            this.lblCH1_UV_UNIT.Name = "lblCH1_UV_UNIT";
            // 
            // lblCH1_UV
            // 
            resources.ApplyResources(this.lblCH1_UV, "lblCH1_UV");
            this.lblCH1_UV.Name = "lblCH1_UV";
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // btnCH8
            // 
            resources.ApplyResources(this.btnCH8, "btnCH8");
            this.btnCH8.Name = "btnCH8";
            this.btnCH8.UseVisualStyleBackColor = true;
            this.btnCH8.Click += new System.EventHandler(this.BtnChannel_Click);
            // 
            // btnCH7
            // 
            resources.ApplyResources(this.btnCH7, "btnCH7");
            this.btnCH7.Name = "btnCH7";
            this.btnCH7.UseVisualStyleBackColor = true;
            this.btnCH7.Click += new System.EventHandler(this.BtnChannel_Click);
            // 
            // btnCH6
            // 
            resources.ApplyResources(this.btnCH6, "btnCH6");
            this.btnCH6.Name = "btnCH6";
            this.btnCH6.UseVisualStyleBackColor = true;
            this.btnCH6.Click += new System.EventHandler(this.BtnChannel_Click);
            // 
            // btnCH5
            // 
            resources.ApplyResources(this.btnCH5, "btnCH5");
            this.btnCH5.Name = "btnCH5";
            this.btnCH5.UseVisualStyleBackColor = true;
            this.btnCH5.Click += new System.EventHandler(this.BtnChannel_Click);
            // 
            // btnCH4
            // 
            resources.ApplyResources(this.btnCH4, "btnCH4");
            this.btnCH4.Name = "btnCH4";
            this.btnCH4.UseVisualStyleBackColor = true;
            this.btnCH4.Click += new System.EventHandler(this.BtnChannel_Click);
            // 
            // btnCH3
            // 
            resources.ApplyResources(this.btnCH3, "btnCH3");
            this.btnCH3.Name = "btnCH3";
            this.btnCH3.UseVisualStyleBackColor = true;
            this.btnCH3.Click += new System.EventHandler(this.BtnChannel_Click);
            // 
            // btnCH2
            // 
            resources.ApplyResources(this.btnCH2, "btnCH2");
            this.btnCH2.Name = "btnCH2";
            this.btnCH2.UseVisualStyleBackColor = true;
            this.btnCH2.Click += new System.EventHandler(this.BtnChannel_Click);
            // 
            // btnCH1
            // 
            resources.ApplyResources(this.btnCH1, "btnCH1");
            this.btnCH1.Name = "btnCH1";
            this.btnCH1.UseVisualStyleBackColor = true;
            this.btnCH1.Click += new System.EventHandler(this.BtnChannel_Click);
            // 
            // btnScreenShot
            // 
            resources.ApplyResources(this.btnScreenShot, "btnScreenShot");
            this.btnScreenShot.Name = "btnScreenShot";
            this.btnScreenShot.UseVisualStyleBackColor = true;
            // 
            // pnlVector
            // 
            resources.ApplyResources(this.pnlVector, "pnlVector");
            this.pnlVector.Controls.Add(this.grpCH);
            this.pnlVector.Controls.Add(this.cmbScale);
            this.pnlVector.Controls.Add(this.label14);
            this.pnlVector.Controls.Add(this.hvcVectorControl);
            this.pnlVector.Controls.Add(this.numDegree);
            this.pnlVector.Controls.Add(this.label15);
            this.pnlVector.Name = "pnlVector";
            // 
            // hvcVectorControl
            // 
            resources.ApplyResources(this.hvcVectorControl, "hvcVectorControl");
            this.hvcVectorControl.HarmonicVectorControlDataList = null;
            this.hvcVectorControl.Name = "hvcVectorControl";
            this.hvcVectorControl.ZoomScale = 1D;
            // 
            // FormPowerVector
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.btnScreenShot);
            this.Controls.Add(this.pnlVector);
            this.HideOnClose = true;
            this.Name = "FormPowerVector";
            this.Load += new System.EventHandler(this.FormPowerVector_Load);
            ((System.ComponentModel.ISupportInitialize)(this.numDegree)).EndInit();
            this.grpCH.ResumeLayout(false);
            this.grpCH.PerformLayout();
            this.grpMode.ResumeLayout(false);
            this.grpMode.PerformLayout();
            this.pnlVector.ResumeLayout(false);
            this.pnlVector.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private HarmonicVectorControl hvcVectorControl;
        private System.Windows.Forms.NumericUpDown numDegree;
        private System.Windows.Forms.Label label15;
        private System.Windows.Forms.ComboBox cmbScale;
        private System.Windows.Forms.Label label14;
        private System.Windows.Forms.GroupBox grpCH;
        private System.Windows.Forms.Button btnCH4;
        private System.Windows.Forms.Button btnCH3;
        private System.Windows.Forms.Button btnCH2;
        private System.Windows.Forms.Button btnCH1;
        private System.Windows.Forms.Button btnCH8;
        private System.Windows.Forms.Button btnCH7;
        private System.Windows.Forms.Button btnCH6;
        private System.Windows.Forms.Button btnCH5;
        private System.Windows.Forms.Label lblCH8_ID;
        private System.Windows.Forms.Label lblCH8_UD;
        private System.Windows.Forms.Label lblCH8_IA_UNIT;
        private System.Windows.Forms.Label lblCH8_IA;
        private System.Windows.Forms.Label lblCH8_UV_UNIT;
        private System.Windows.Forms.Label lblCH8_UV;
        private System.Windows.Forms.Label label30;
        private System.Windows.Forms.Label label32;
        private System.Windows.Forms.Label lblCH7_ID;
        private System.Windows.Forms.Label lblCH7_UD;
        private System.Windows.Forms.Label lblCH7_IA_UNIT;
        private System.Windows.Forms.Label lblCH7_IA;
        private System.Windows.Forms.Label lblCH7_UV_UNIT;
        private System.Windows.Forms.Label lblCH7_UV;
        private System.Windows.Forms.Label label41;
        private System.Windows.Forms.Label label42;
        private System.Windows.Forms.Label lblCH6_ID;
        private System.Windows.Forms.Label lblCH6_UD;
        private System.Windows.Forms.Label lblCH6_IA_UNIT;
        private System.Windows.Forms.Label lblCH6_IA;
        private System.Windows.Forms.Label lblCH6_UV_UNIT;
        private System.Windows.Forms.Label lblCH6_UV;
        private System.Windows.Forms.Label label22;
        private System.Windows.Forms.Label label24;
        private System.Windows.Forms.Label lblCH5_ID;
        private System.Windows.Forms.Label lblCH5_UD;
        private System.Windows.Forms.Label lblCH5_IA_UNIT;
        private System.Windows.Forms.Label lblCH5_IA;
        private System.Windows.Forms.Label lblCH5_UV_UNIT;
        private System.Windows.Forms.Label lblCH5_UV;
        private System.Windows.Forms.Label label33;
        private System.Windows.Forms.Label label34;
        private System.Windows.Forms.Label lblCH4_ID;
        private System.Windows.Forms.Label lblCH4_UD;
        private System.Windows.Forms.Label lblCH4_IA_UNIT;
        private System.Windows.Forms.Label lblCH4_IA;
        private System.Windows.Forms.Label lblCH4_UV_UNIT;
        private System.Windows.Forms.Label lblCH4_UV;
        private System.Windows.Forms.Label label17;
        private System.Windows.Forms.Label label18;
        private System.Windows.Forms.Label lblCH3_ID;
        private System.Windows.Forms.Label lblCH3_UD;
        private System.Windows.Forms.Label lblCH3_IA_UNIT;
        private System.Windows.Forms.Label lblCH3_IA;
        private System.Windows.Forms.Label lblCH3_UV_UNIT;
        private System.Windows.Forms.Label lblCH3_UV;
        private System.Windows.Forms.Label label25;
        private System.Windows.Forms.Label label26;
        private System.Windows.Forms.Label lblCH2_ID;
        private System.Windows.Forms.Label lblCH2_UD;
        private System.Windows.Forms.Label lblCH2_IA_UNIT;
        private System.Windows.Forms.Label lblCH2_IA;
        private System.Windows.Forms.Label lblCH2_UV_UNIT;
        private System.Windows.Forms.Label lblCH2_UV;
        private System.Windows.Forms.Label label11;
        private System.Windows.Forms.Label label12;
        private System.Windows.Forms.Label lblCH1_ID;
        private System.Windows.Forms.Label lblCH1_UD;
        private System.Windows.Forms.Label lblCH1_IA_UNIT;
        private System.Windows.Forms.Label lblCH1_IA;
        private System.Windows.Forms.Label lblCH1_UV_UNIT;
        private System.Windows.Forms.Label lblCH1_UV;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label lblCH8_ID_UNIT;
        private System.Windows.Forms.Label lblCH8_UD_UNIT;
        private System.Windows.Forms.Label lblCH7_ID_UNIT;
        private System.Windows.Forms.Label lblCH7_UD_UNIT;
        private System.Windows.Forms.Label lblCH6_ID_UNIT;
        private System.Windows.Forms.Label lblCH6_UD_UNIT;
        private System.Windows.Forms.Label lblCH5_ID_UNIT;
        private System.Windows.Forms.Label lblCH5_UD_UNIT;
        private System.Windows.Forms.Label lblCH4_ID_UNIT;
        private System.Windows.Forms.Label lblCH4_UD_UNIT;
        private System.Windows.Forms.Label lblCH3_ID_UNIT;
        private System.Windows.Forms.Label lblCH3_UD_UNIT;
        private System.Windows.Forms.Label lblCH2_ID_UNIT;
        private System.Windows.Forms.Label lblCH2_UD_UNIT;
        private System.Windows.Forms.Label lblCH1_ID_UNIT;
        private System.Windows.Forms.Label lblCH1_UD_UNIT;
        private System.Windows.Forms.Button btnScreenShot;
        private System.Windows.Forms.Panel pnlVector;
        private System.Windows.Forms.GroupBox grpMode;
        private System.Windows.Forms.RadioButton radSecondary;
        private System.Windows.Forms.RadioButton radPrimary;
    }
}
