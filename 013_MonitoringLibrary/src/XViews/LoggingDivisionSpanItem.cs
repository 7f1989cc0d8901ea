using static BRILAVEL.GENNECT.Communication.XLogging.ProductIoManager;

namespace MonitoringLibrary.XViews
{
    /// <summary>
    /// One choice of the file division drop-down: its text and the span it stands for.
    /// </summary>
    public class LoggingDivisionSpanItem
    {
        public LoggingDivisionSpanItem(string text, LoggingConfiguration.Division value)
        {
            Text = text;
            Value = value;
        }

        public string Text { get; }

        public LoggingConfiguration.Division Value { get; }

        public override string ToString()
        {
            return Text;
        }
    }
}
