namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// None is 0, so a default-initialised value means no mode. The program is started in one of
    /// Viewer, Import or Logging; the other spellings its callers use name the same modes, and
    /// Export, Command, printer, APPEND_FORWARD and Configure are modes of their own.
    /// </summary>
    public enum CommandMode
    {
        None = 0,
        Viewer = 1,
        ViewerOnly = 1,
        ViewMode = 1,
        WaveViewer = 1,
        Import = 2,
        Logging = 3,
        LOGGING = 3,
        LoggingNow = 3,
        _LoggingLatest = 3,
        LOGGING_LOADER = 3,
        MonitoringLogging = 3,
        MonitoringDashBoardGennectX = 3,
        Realtime = 3,
        Export = 4,
        Command = 5,
        printer = 6,
        APPEND_FORWARD = 7,
        Configure = 8
    }
}
