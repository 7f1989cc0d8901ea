/*
 * Keeps one shared view model linking the main form to the WaveViewerModel singleton, created on
 * the first GetInstance call. That first call fixes the form, and later calls ignore their
 * argument, so an early call without a form leaves View null. RunAutoReporter creates its command
 * on first access, bound to the shared instance.
 */
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.View;
using System.Windows.Forms;
using OxyPlot.Axes;
using static BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;
using BRILAVEL.GENNECT.One.Common;
using OxyPlot.Series;
using OxyPlot.Annotations;

namespace BRILAVEL.GENNECT.One.TimeSeries.ViewModel
{
    /// <summary>
    /// WaveViewerViewModel
    /// </summary>
    public class WaveViewerViewModel
    {
        /// <summary>
        /// Shared instance; null until GetInstance first runs.
        /// </summary>
        static WaveViewerViewModel mWaveViewerViewModel = null;

        private FormMain mView = null;
        private WaveViewerModel mModel = null;

        /// <summary>
        /// Created on first access to RunAutoReporter.
        /// </summary>
        private CommandRunAutoReporter mCommandRunAutoReporter = null;

        /// <summary>
        /// View
        /// </summary>
        public FormMain View
        {
            get { return this.mView; }
        }

        /// <summary>
        /// Model
        /// </summary>
        public WaveViewerModel Model
        {
            get { return this.mModel; }
        }

        /// <summary>
        /// CommandRunAutoReporter
        /// </summary>
        public CommandRunAutoReporter RunAutoReporter
        {
            get
            {
                // Passing the static field is equivalent to passing this, since the private
                // constructor is reached only through GetInstance.
                if (this.mCommandRunAutoReporter == null)
                    this.mCommandRunAutoReporter = new CommandRunAutoReporter(WaveViewerViewModel.mWaveViewerViewModel);

                return this.mCommandRunAutoReporter;
            }
        }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        private WaveViewerViewModel(FormMain view)
        {
            this.mView = view;
            // The model comes from its own singleton, so this view model works on the same state
            // as every other caller of WaveViewerModel.GetInstance.
            this.mModel = WaveViewerModel.GetInstance();
        }

        /// <summary>
        /// インスタンス取得
        /// </summary>
        /// <returns>インスタンス</returns>
        public static WaveViewerViewModel GetInstance(FormMain view = null)
        {
            // The view argument is used only when the instance is first created.
            if (WaveViewerViewModel.mWaveViewerViewModel == null)
                WaveViewerViewModel.mWaveViewerViewModel = new WaveViewerViewModel(view);
            return WaveViewerViewModel.mWaveViewerViewModel;
        }

    }
}
