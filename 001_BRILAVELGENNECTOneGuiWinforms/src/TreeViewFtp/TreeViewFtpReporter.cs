/*
 * Exposes public Report methods that pass each args object unchanged to the matching protected
 * raise method inherited from ApiBase, so code holding a reporter can trigger them.
 */
namespace BRILAVEL.GENNECT.One.Gui.Winforms.TreeViewFtp
{
    /// <summary>
    /// ツリービューFTPの自前クラス
    /// </summary>
    public class TreeViewFtpReporter : ApiBase
    {
        public TreeViewFtpReporter()
        {
        }

        public void ReportStarted(MessageEventArgs args)
        {
            RaiseStartedEvent(args);
        }

        public void ReportCompleted(MessageEventArgs args)
        {
            // Completion maps to RaiseMessageCompletedEvent.
            RaiseMessageCompletedEvent(args);
        }

        public void ReportMessage(MessageEventArgs args)
        {
            RaiseMessageChangedEvent(args);
        }

        public void ReportProgress(ProgressMessageEventArgs args)
        {
            RaiseProgressMessageChangedEvent(args);
        }
    }
}
