using System.Collections.Generic;
using GENNECTXHelper;
using MonitoringLibrary.XAccess;

namespace MonitoringLibrary.XView
{
    /// <summary>
    /// The main view's model: the instruments the dashboard knows.
    /// </summary>
    public class DataViewerModel : IModel
    {
        private readonly List<IController> mControllers = new List<IController>();

        public RepositoryInterface RepositoryInterface { get; } = new RepositoryInterface();

        public void AddController(IController controller)
        {
            mControllers.Add(controller);
        }
    }
}
