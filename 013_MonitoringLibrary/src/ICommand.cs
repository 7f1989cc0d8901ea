using System;
using System.Collections.Generic;

namespace MonitoringLibrary
{
    /// <summary>
    /// A command that MainViewController.Execute runs. The parameter keys are chosen by each
    /// command; the completion argument carries its result.
    /// </summary>
    public interface ICommand
    {
        void Execute(Dictionary<string, object> parameter, Action<object> completion);
    }
}
