using System;

namespace GENNECTXHelper
{
    /// <summary>
    /// Builds a view's model and controller and registers the controller with both.
    /// </summary>
    public abstract class IFactory
    {
        public abstract void Initialize(IView view);

        protected abstract IController CreateController(IView view, IModel model);

        protected abstract IModel CreateModel();

        protected void AddController2View(IController controller, IView view)
        {
            if (controller == null || view == null)
            {
                throw new NullReferenceException("The controller or view is null.");
            }
            view.AddController(controller);
        }

        protected void AddController2Model(IController controller, IModel model)
        {
            if (controller == null || model == null)
            {
                throw new NullReferenceException("The controller or model is null.");
            }
            model.AddController(controller);
        }
    }
}
