namespace BRILAVEL.GENNECT.One.TimeSeries.ReportSource
{
    /// <summary>
    /// データセット（印刷用）
    /// </summary>
    public partial class dsResult
    {

    }
}
