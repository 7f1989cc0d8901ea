/*
 * Pairs a FormHarmonicsGraph view with a DataViewerModel and forwards any command run through it
 * to that command. Initiate must succeed before View or Model is read, because both return null
 * until then.
 */
using GENNECTXHelper;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.View;
using BRILAVEL.GENNECT.One.TimeSeries.ViewModel;
using System;
using System.Collections.Generic;

namespace BRILAVEL.GENNECT.One.TimeSeries.Controller
{
    /// <summary>
    /// MVVMでのViewを管理する
    /// </summary>
    public class HarmonicsGraphController : IController
    {
        private FormHarmonicsGraph mView;
        private DataViewerModel mModel;
        public FormHarmonicsGraph View
        {
            get { return mView; }
        }
        public DataViewerModel Model
        {
            get { return mModel; }
        }
        /// <summary>
        /// Neither stored field is used here, so commands can run before Initiate. A null command
        /// throws NullReferenceException.
        /// </summary>
        public void Execute(ICommand command, Dictionary<String, Object> parameter, Action<Object> completion)
        {
            command.Execute(parameter, completion);
        }

        public void Initiate(IView view, IModel model)
        {
            // The view is tested first, then the model. Nothing is stored until both pass, so a
            // rejected call leaves earlier values in place.
            if (!(view is FormHarmonicsGraph))
            {
                throw new InvalidCastException("Only MainFrm is required as IView initiation.");
            }
            if (!(model is DataViewerModel))
            {
                throw new InvalidCastException("Only DataViewerModel is required as IModel initiation.");
            }
            mView = (FormHarmonicsGraph)view;
            mModel = (DataViewerModel)model;
        }
    }

}
