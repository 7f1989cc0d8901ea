namespace BRILAVEL.GENNECT.One.Gui.Winforms.Container
{
    /// <summary>
    /// Control Box Button position.
    /// </summary>
    public enum ButtonPosition
    {
        /// <summary>
        /// Where the control box buttons are placed.
        /// </summary>
        TopLeft,
        Center,
        BottomRight
    }
}
