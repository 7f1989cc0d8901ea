namespace BRILAVEL.GENNECT.One.Gui.Winforms.Container
{
    /// <summary>
    /// Control Button Style.
    /// </summary>
    public enum ButtonStyle
    {
        /// <summary>
        /// None means no button is drawn.
        /// </summary>
        None, /// No Button.
        Image, /// Image Button.
        PushButton, /// Normal Push Button.
        ScrollBar /// Make a control jump to a position.
    }
}
