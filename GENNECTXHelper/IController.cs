namespace GENNECTXHelper
{
    /// <summary>
    /// A controller of the MVC helper: it is initiated with its view and model.
    /// </summary>
    public interface IController
    {
        void Initiate(IView view, IModel model);
    }
}
