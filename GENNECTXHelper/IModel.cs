namespace GENNECTXHelper
{
    /// <summary>
    /// A model of the MVC helper: it receives the controller that a factory built for it.
    /// </summary>
    public interface IModel
    {
        void AddController(IController controller);
    }
}
