/*
 * Ties a FormPowerCalc view to a DataViewerModel and acts as the point through which commands are
 * run. Initiate stores both after checking their runtime types, and until it succeeds View and
 * Model return null.
 */
using GENNECTXHelper;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.View;
using BRILAVEL.GENNECT.One.TimeSeries.ViewModel;
using System;
using System.Collections.Generic;

namespace BRILAVEL.GENNECT.One.TimeSeries.Controller
{
    public class MainViewController : IController
    {
        private FormPowerCalc mView;
        private DataViewerModel mModel;
        public FormPowerCalc View
        {
            get { return mView; }
        }
        public DataViewerModel Model
        {
            get { return mModel; }
        }
        public void Execute(ICommand command, Dictionary<String, Object> parameter, Action<Object> completion)
        {
            // The command is not null-checked, so passing null throws NullReferenceException here.
            command.Execute(parameter, completion);
        }

        public void Initiate(IView view, IModel model)
        {
            // Calling Initiate again with valid arguments replaces both references, while an
            // invalid call throws before either is touched.
            if (!(view is FormPowerCalc))
            {
                throw new InvalidCastException("Only MainFrm is required as IView initiation.");
            }
            if (!(model is DataViewerModel))
            {
                throw new InvalidCastException("Only DataViewerModel is required as IModel initiation.");
            }
            mView = (FormPowerCalc)view;
            mModel = (DataViewerModel)model;
        }
    }
}
