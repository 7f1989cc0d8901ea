namespace BRILAVEL.GENNECT.One.Gui.Winforms.Container
{
    /// <summary>
    /// Determines when control will be collapsed.
    /// </summary>
    public enum CollapseDistance
    {
        /// <summary>
        /// Whether the control collapses down to its minimum size or collapses fully.
        /// </summary>
        MinSize,
        Collapsed
    }
}
