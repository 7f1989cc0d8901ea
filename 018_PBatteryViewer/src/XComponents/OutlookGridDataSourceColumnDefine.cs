namespace PBatteryViewer.XComponents
{
    /// <summary>
    /// Base of the classes that map an outlook grid's data source columns (DataPropertyName) to its
    /// columns.
    /// </summary>
    public class OutlookGridDataSourceColumnDefine
    {
    }
}
