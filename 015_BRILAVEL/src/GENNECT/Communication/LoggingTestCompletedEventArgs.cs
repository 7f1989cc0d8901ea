/*
 * Holds the result of Logging.StartTest: a success flag, the last pass's statuses, the per-pass
 * times and the parameter used. On success, DelayMs is derived from the fastest pass; on failure
 * it is fixed at one hour, 3600000 ms.
 */
using System.Collections.Generic;
using System.Linq;

namespace BRILAVEL.GENNECT.Communication
{
    public class LoggingTestCompletedEventArgs
    {
        private bool mIsSuccess;
        private int mDelayMs;
        private LoggingTestParameter mParameter;
        private Dictionary<string, HTcpClient.EndStatus> mInstrumentStatus;
        private List<int> mListDelayMs;

        public bool IsSuccess
        {
            get { return this.mIsSuccess; }
        }

        public int DelayMs
        {
            get { return this.mDelayMs; }
        }

        public LoggingTestParameter Parameter
        {
            get { return mParameter; }
        }

        public Dictionary<string, HTcpClient.EndStatus> InstrumentStatus
        {
            get { return this.mInstrumentStatus; }
        }

        public List<int> ListDelayMs
        {
            get { return this.mListDelayMs; }
        }

        public LoggingTestCompletedEventArgs(bool isSuccess, Dictionary<string, HTcpClient.EndStatus> instrumentStatus, List<int> listDelayMs, LoggingTestParameter parameter)
        {
            this.mIsSuccess = isSuccess;
            this.mListDelayMs = listDelayMs;
            this.mInstrumentStatus = instrumentStatus;
            this.mParameter = parameter;
            if (isSuccess)
            {
                this.mDelayMs = CalcLoggingTestDelayMs();
            }
            else
            {
                this.mDelayMs = 3600000;
            }
        }

        /// <summary>
        /// Needs at least one recorded time, since Min requires a non-empty list. Example: times
        /// 120, 95 and 110 with Coeff 2 and Offset 50 give 95 * 2 + 50 = 240.
        /// </summary>
        private int CalcLoggingTestDelayMs()
        {
            return this.ListDelayMs.Min() * this.Parameter.Coeff + this.Parameter.Offset;
        }

    }
}
