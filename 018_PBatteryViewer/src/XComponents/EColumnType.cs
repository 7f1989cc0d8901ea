namespace PBatteryViewer.XComponents
{
    /// <summary>
    /// Kind of a data source column of the outlook grid.
    /// </summary>
    public enum EColumnType
    {
        Text,
    }
}
