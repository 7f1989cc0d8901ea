using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Gui.Winforms.Panel;
using System.Collections.Generic;
using System.Windows.Forms;

namespace MonitoringLibrary.XViews
{
    public partial class CalcFormulaViewForm : Form
    {
        // Calc Formula Panel
        CalcFormulaViewOnlyPanel calcFormulaPanel;

        #region Public Properties
        /// <summary>
        /// Never null once built with the channel constructor; the parameterless constructor leaves
        /// it unset.
        /// </summary>
        public List<ChannelCalcInfo> CalcChannels { get; private set; }
        #endregion

        #region Constructor
        /// <summary>
        /// Construct Form View.
        /// </summary>
        public CalcFormulaViewForm()
        {
            InitializeComponent();
        }
        /// <summary>
        /// Construct Form View with Args.
        /// </summary>
        /// <param name="channels">channel list for show</param>
        public CalcFormulaViewForm(List<ChannelCalcInfo> channels)
        {
            InitializeComponent();
            // Data and panel are built only at run time so the designer can open the form without
            // channel data.
            if (!DesignMode)
            {
                InitializeData(channels);
                InitializeControl();
            }
        }
        #endregion

        #region Initialize Data
        /// <summary>
        /// Initialize Data.
        /// </summary>
        /// <param name="channels">channel list for show</param>
        private void InitializeData(List<ChannelCalcInfo> channels)
        {
            // A null list becomes empty so the panel always receives a list.
            this.CalcChannels = channels != null ? channels : new List<ChannelCalcInfo>();
        }
        #endregion

        #region Initialize Control
        /// <summary>
        /// Initialize Control.
        /// </summary>
        private void InitializeControl()
        {
            // Built after InitializeData so the panel gets the normalized, non-null list.
            calcFormulaPanel = new CalcFormulaViewOnlyPanel(CalcChannels);
            calcFormulaPanel.Dock = DockStyle.Fill;
            this.Controls.Add(calcFormulaPanel);
        }
        #endregion
    }
}
