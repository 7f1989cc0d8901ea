namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// None is 0, so a default-initialised value means no mode.
    /// </summary>
    public enum CommandMode
    {
        None = 0,
        Viewer = 1,
        Import = 2,
        Logging = 3
    }
}
