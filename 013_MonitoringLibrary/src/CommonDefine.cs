namespace MonitoringLibrary
{
    /// <summary>
    /// Values the dashboard's views share.
    /// </summary>
    public static class CommonDefine
    {
    }
}
