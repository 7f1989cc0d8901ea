namespace MonitoringLibrary.XAccess.Logging
{
    /// <summary>
    /// A logging interval as hours, minutes and seconds texts.
    /// </summary>
    public class LInterval
    {
        public string Hh { get; set; } = "0";
        public string Mm { get; set; } = "0";
        public string Ss { get; set; } = "0";
    }
}
