namespace PLoggingViewer.XReportSource
{
    /// <summary>
    /// データセット（印刷用）
    /// </summary>
    public class dsImage
    {

    }
}
