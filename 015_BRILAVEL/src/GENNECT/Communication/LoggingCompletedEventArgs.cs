/*
 * Tells whether a logging session ended by Stop or cancellation (true) or by reaching its duration
 * (false).
 */
namespace BRILAVEL.GENNECT.Communication
{
    public class LoggingCompletedEventArgs
    {
        public bool IsStoppedByUser
        {
            get { return this.mIsStoppedByUser; }
        }
        private bool mIsStoppedByUser;

        public LoggingCompletedEventArgs(bool isStoppedByUser)
        {
            this.mIsStoppedByUser = isStoppedByUser;
        }

    }
}
