namespace BRILAVEL.GENNECT.One.TimeSeries.ViewModel
{
    /// <summary>Base of the viewer's commands: each holds the view model that created it.</summary>
    public abstract class CommandBase
    {
        protected CommandBase(WaveViewerViewModel viewController)
        {
            this.ViewController = viewController;
        }

        protected WaveViewerViewModel ViewController { get; private set; }
    }
}
