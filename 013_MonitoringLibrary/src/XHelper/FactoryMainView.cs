/*
 * Builds and wires the model-view-controller sets for the main view and for real-time logging.
 * Each Initialize creates the model, then creates the controller and calls its Initiate with the
 * view and model. It then registers that controller with the view and with the model, in that
 * order. FactoryMainView plugs into the IFactory base through overrides, while
 * FactoryRealTimeLogging repeats the same steps itself and hands the existing main controller to
 * the logging controller.
 */
using MonitoringLibrary.XAccess;
using MonitoringLibrary.XController;
using MonitoringLibrary.XView;
using System;
using GENNECTXHelper;

namespace MonitoringLibrary.XHelper
{
    public class FactoryMainView : IFactory
    {
        public override void Initialize(IView view)
        {
            var model = this.CreateModel();
            var controller = this.CreateController(view, model);
            this.AddController2View(controller, view);
            this.AddController2Model(controller, model);
        }

        protected override IController CreateController(IView view, IModel model)
        {
            var controller = new MainViewController();
            controller.Initiate(view, model);
            return controller;
        }

        protected override IModel CreateModel()
        {
            return new DataViewerModel();
        }
    }



    public class FactoryRealTimeLogging
    {
        public void Initialize(IView view, MainViewController mainController)
        {
            var model = this.CreateModel();
            var controller = this.CreateController(view, model, mainController );
            this.AddController2View(controller, view);
            this.AddController2Model(controller, model);
        }

        private IController CreateController(IView view, IModel model, MainViewController mainController)
        {
            // The logging controller receives the main view's controller when it is constructed.
            var controller = new RealTimeLoggingMainController(mainController);
            controller.Initiate(view, model);
            return controller;
        }

        private IModel CreateModel()
        {
            return new RealTimeLoggingModel();
        }

        private void AddController2View(IController controller, IView view)
        {
            // A null argument throws NullReferenceException; because the view is wired before the
            // model, a null model leaves the controller already registered with the view.
            if (controller == null || view == null)
            {
                throw new NullReferenceException("The controller or view is null.");
            }
            view.AddController(controller);
        }

        private void AddController2Model(IController  controller, IModel model)
        {
            if (controller == null || model == null)
            {
                throw new NullReferenceException("The controller or view is null.");
            }
            model.AddController(controller);
        }
    }
}
