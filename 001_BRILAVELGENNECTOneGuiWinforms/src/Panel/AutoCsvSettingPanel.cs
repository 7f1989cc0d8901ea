using System;
using System.ComponentModel;
using System.IO;
using System.Windows.Forms;
using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.One.Common.Utilities;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel
{
    public partial class AutoCsvSettingPanel : UserControl
    {
        // Memorize initial input settings
        private BRILAVEL.GENNECT.Communication.AutoGenerateCsv originalGenerateCsv;
        // Setting value of number of Unit Value preview display
        private double mUnitValue = 0.12345;

        /// <summary>
        /// BtnOKClick  : Call by AutoCsvMainDialog Panel 
        /// </summary>
        public event EventHandler BtnOKClickEvent;

        /// <summary>
        /// BtnCancelClick  : Call by AutoCsvMainDialog Panel and AutoCsvSettingPanel
        /// </summary>
        public event EventHandler BtnCancelClickEvent;

        /// <summary>
        /// Constructor
        /// </summary>
        public AutoCsvSettingPanel(BRILAVEL.GENNECT.Communication.AutoGenerateCsv setting)
        {
            // InitializeComponent must run first, because InitializeControl writes into the
            // designer-created controls.
            this.InitializeComponent();

            // GetCsvSettingsFromControls writes the edited values into this instance and returns
            // it.
            this.originalGenerateCsv = setting;

            // control initialization
            this.InitializeControl(setting);

            // Preview update
            this.UpdatePreview();

            // Also set by the designer. The preview only reflects numDicimalDigits and is never
            // typed into.
            this.tbxPreview.ReadOnly = true;

            tbxFileName.CausesValidation = true;

            //Events
            this.btnOK.Click += new EventHandler(btnOK_Click);
            // The handlers are attached after InitializeControl, so setting the initial values
            // raises no ValueChanged or Validating. That is why UpdatePreview is called explicitly
            // above.
            this.btnCancel.Click += new EventHandler(btnCancel_Click);
            this.tbxComment.KeyPress += new KeyPressEventHandler(TbxComment_KeyPress);
            this.numDicimalDigits.ValueChanged += new EventHandler(NumDicimalDigits_ValueChanged);
            // Validating fires when focus leaves the file name box. A bad name sets e.Cancel, so
            // focus stays in the box after the warning.
            this.tbxFileName.Validating += new CancelEventHandler(this.tbxFileName_Validating);
        }

        /// <summary>
        ///  Constructor
        /// </summary>
        public AutoCsvSettingPanel()
        {
        }

        /// <summary>
        ///  Get the settings on this panel
        /// </summary>
        /// <returns>Automatic CSV output settings</returns>
        public AutoGenerateCsv GetCsvSettingsFromControls()
        {
            AutoGenerateCsv temp = this.originalGenerateCsv;

            // Save Destination
            if (this.cbxSaveMethod.SelectedIndex == 0)
            {
                //Internal storage
                temp.TargetSaveMethod = AutoGenerateCsv.OutputSaveMethod.Local;
                // The postfix follows the save method: internal storage appends the measuring
                // start time, external storage adds none. Every other field below is taken from
                // the controls, except value format and channel range, which are fixed.
                temp.FileNamePostfix = AutoGenerateCsv.FileNamePostfixType.MeasuringStartTime;
            }
            else
            {
                //External storage
                temp.TargetSaveMethod = AutoGenerateCsv.OutputSaveMethod.LocalExternal;
                temp.FileNamePostfix = AutoGenerateCsv.FileNamePostfixType.None;
            }

            // filename
            temp.FileNameBody = this.tbxFileName.Text;

            // Number of decimal places
            temp.DecimalDigits = (int)this.numDicimalDigits.Value;

            // Comment
            temp.Comment = this.tbxComment.Text;

            // Value format
            temp.ValueFormat = AutoGenerateCsv.ValueFormatType.Scientific;
            // Output range
            temp.OutputChannelRange = AutoGenerateCsv.OutputChannelRangeType.AllChannels;

            return temp;
        }

        #region // Private Method

        private void InitializeControl(AutoGenerateCsv generateCsv)
        {

            //Save Destination
            if (generateCsv.TargetSaveMethod == AutoGenerateCsv.OutputSaveMethod.Local)
            {
                //Internal storage
                this.cbxSaveMethod.SelectedIndex = 0;
            }
            else
            {
                //External storage
                this.cbxSaveMethod.SelectedIndex = 1;
            }

            // filename
            this.tbxFileName.Text = generateCsv.FileNameBody;

            // An empty stored body is shown as "AutoCsv", matching the fallback the Validating
            // handler puts in an emptied box.
            if (generateCsv.FileNameBody == string.Empty)
            {
                tbxFileName.Text = "AutoCsv";
            }
            // Number of decimal places
            this.numDicimalDigits.Value = generateCsv.DecimalDigits;

            // Comment
            this.tbxComment.Text = generateCsv.Comment;

        }

        #endregion

        #region //Call Refer Controler Event.

        // OK button event
        private void btnOK_Click(object sender, EventArgs e)
        {
            if (this.BtnOKClickEvent != null)
            {
                this.BtnOKClickEvent(sender, e);
            }
        }

        // Cancel button event
        private void btnCancel_Click(object sender, EventArgs e)
        {
            if (this.BtnCancelClickEvent != null)
            {
                this.BtnCancelClickEvent(sender, e);
            }
        }
        #endregion

        #region //Comment input field event
        /// <summary>
        /// Blocks typing of comma, double quote and semicolon, so the comment cannot split or quote
        /// a CSV field. Only key presses are filtered.
        /// </summary>
        private void TbxComment_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == ','
                || e.KeyChar == '"'
                || e.KeyChar == ';') // Comma, semicolon, For escape () ""
            {
                e.Handled = true;
            }
        }

        #endregion

        #region // The number of decimal places specified event
        /// <summary>
        /// The designer limits the digit count to 0–20, so the preview format runs from "{0:E0}" to
        /// "{0:E20}". For example, 4 digits gives "{0:E4}" applied to 0.12345; the exact text
        /// depends on TimeSeriesFormatter.Default.
        /// </summary>
        private void NumDicimalDigits_ValueChanged(object sender, EventArgs e)
        {
            // Preview update
            this.UpdatePreview();
        }
        #endregion

        #region // Preview display update 
        /// <summary>
        /// Preview display update
        /// </summary>
        private void UpdatePreview()
        {
            // E0 to E20
            string numberFormat = "{0:" + string.Format("{0}{1}{2}", "E", (int)this.numDicimalDigits.Value, string.Empty) + "}";
            // Value conversion for display
            string sc = string.Format(TimeSeriesFormatter.Default, numberFormat, mUnitValue);
            // Preview display
            tbxPreview.Text = sc;
        }

        #endregion

        #region //Validation specified file name events
        private void tbxFileName_Validating(object sender, CancelEventArgs e)
        {
            string text = tbxFileName.Text;

            // Permission check 1: Input 1-byte or more
            if (text == string.Empty)
            {
                System.Windows.Forms.MessageBox.Show(Winforms.Properties.Resources.Msg_EnterFileName);
                // An empty name is replaced with the default rather than left blank, and the user
                // is returned to the box with the text selected.
                tbxFileName.Text = "AutoCsv";
                tbxFileName.Focus();
                tbxFileName.SelectAll();
                return;
            }

            // Permission check 2: Check if the input contains characters that cannot be used in the file name
            char[] invalidChars = Path.GetInvalidFileNameChars();

            // Uses the platform's list of characters invalid in file names. Path separators are
            // among them, so the body cannot name a subfolder.
            if (text.IndexOfAny(invalidChars) >= 0)
            {
                // e.Cancel keeps the user in the box. When the window is activated again after the message,
                // Mono validates the box once more before giving it back the focus: that pass warns no more.
                if (tbxFileName.Focused)
                    System.Windows.Forms.MessageBox.Show(Winforms.Properties.Resources.Msg_Warning_FileNameContains);
                e.Cancel = true;
                tbxFileName.SelectAll();
                return;
            }

            // Permission check 3: File names whose first and last letters are symbols (. Or spaces) are not allowed.
            if (text.StartsWith(" ")
                || text.StartsWith(".")
                || text.EndsWith(" ")
                || text.EndsWith("."))
            {
                // A name with a leading or trailing space or dot is rejected. For example, "data."
                // and " data" both fail, while "da.ta" passes.
                if (tbxFileName.Focused)
                    System.Windows.Forms.MessageBox.Show(Winforms.Properties.Resources.Msg_Warning_FileNameError);
                e.Cancel = true;
                tbxFileName.SelectAll();
                return;
            }
        }
        #endregion
    }

}
