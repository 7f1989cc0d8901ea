/*
 * Shows a fixed-size dialog filled by an AutoCsvSettingPanel. OK stores the panel's settings in
 * the public AutoGenerateCsv field and closes, while Cancel only closes. The caller reads the
 * field after the form is closed.
 */
using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.One.Gui.Winforms.Panel;
using System.Windows.Forms;


namespace MonitoringLibrary.XViews
{
    /// <summary>
    /// form of auto generate csv setting
    /// </summary>
    /// <date>10/17/2017</date>
    public partial class AutoCsvSettingFrm : Form
    {
        /// <summary>
        /// Holds the object passed to the constructor until OK replaces it with the panel's result.
        /// </summary>
        public AutoGenerateCsv AutoGenerateCsv;
        AutoCsvSettingPanel panel;

        public AutoCsvSettingFrm(AutoGenerateCsv generateCsv)
        {
            InitializeComponent();
            this.StartPosition = FormStartPosition.CenterParent;//set mode of begin position

            AutoGenerateCsv = generateCsv;


            // This size is set after InitializeComponent, so it overrides the size applied from
            // resources.
            this.Width = 500;
            this.Height = 300;

            panel = new AutoCsvSettingPanel(generateCsv);
            panel.Dock = DockStyle.Fill;
            this.Controls.Add(panel);

            // setting button event. 
            panel.BtnOKClickEvent += BtnOKClickEvent;
            panel.BtnCancelClickEvent += BtnCancelClickEvent;

        }

        // click ok button event
        private void BtnOKClickEvent(object sender, System.EventArgs e)
        {
            // Replaces the field with the settings the panel builds from its controls.
            AutoGenerateCsv = panel.GetCsvSettingsFromControls();
            this.Close();
        }

        // click cancel button event
        private void BtnCancelClickEvent(object sender, System.EventArgs e)
        {
            // On Cancel, AutoGenerateCsv keeps the object passed in.
            this.Close();
        }


    }
}
