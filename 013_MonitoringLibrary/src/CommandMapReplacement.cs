using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Utilities;
using MonitoringLibrary.XController;
using MonitoringLibrary.XViews;
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Newtonsoft.Json.Linq;

namespace MonitoringLibrary
{
    /// <summary>
    /// Map replacement
    /// </summary>
    class CommandMapReplacement : CommandCommon, ICommand
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="CommandMapReplacement" /> class.
        /// </summary>
        /// <param name="viewController">
        /// The view controller.
        /// </param>
        public CommandMapReplacement(MainViewController viewController)
            : base(viewController)
        {
        }

        /// <summary>
        /// Executes the specified parameter.
        /// </summary>
        /// <param name="parameter">
        /// The parameter.
        /// </param>
        /// <param name="completion">
        /// The completion.
        /// </param>
        public void Execute(Dictionary<string, object> parameter, Action<object> completion)
        {
            // The form is disposed when the using block ends, so its selections are read inside
            // the block.
            using (MapReplacementFrm mapReplacementFrm = new MapReplacementFrm(parameter, FunctionalityType.Replace))
            {
                // completion runs only on OK and must not be null then; a cancelled dialog does
                // not call it.
                if (mapReplacementFrm.ShowDialog() == DialogResult.OK)
                {
                    // The completion receives the selected model and channel repositories under
                    // these two keys.
                    completion.Invoke(new Dictionary<string, object>()
                    {
                        { "SelectModelRepository", mapReplacementFrm.SelectModelRepository },
                        { "SelectChannelRepository", mapReplacementFrm.SelectChannelRepository }
                    });
                }
            }
        }
    }
}
