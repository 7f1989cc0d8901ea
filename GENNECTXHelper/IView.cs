namespace GENNECTXHelper
{
    /// <summary>
    /// A screen of the MVC helper: it receives the controller that a factory built for it.
    /// </summary>
    public interface IView
    {
        void AddController(IController controller);
    }
}
