using System.Collections.Generic;
using GENNECTXHelper;

namespace MonitoringLibrary.XController
{
    /// <summary>
    /// The real-time logging view's model; the logging state itself is held by its controller.
    /// </summary>
    public class RealTimeLoggingModel : IModel
    {
        private readonly List<IController> mControllers = new List<IController>();

        public void AddController(IController controller)
        {
            mControllers.Add(controller);
        }
    }
}
