namespace BRILAVEL.GENNECT.One.Gui.Winforms.ToggleSwitch
{
    /// <summary>
    /// Handler of event fired when Checked property changes.
    /// </summary>
    public delegate void CheckChangedEventHandlerToggle(object sender, CheckChangedEventArgsToggle e);
}
