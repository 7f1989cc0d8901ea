using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.One.Common.Model;
using MonitoringLibrary.XViews;

namespace MonitoringLibrary.XController
{
    /// <summary>
    /// The start-monitoring dialog's controller: a logging test of the chosen instruments, whose
    /// slowest answer sets the shortest interval offered, and the interval and division sums.
    /// </summary>
    public class StartMonitorController
    {
        private readonly Form mView;
        private readonly Dictionary<string, List<ChannelInfo>> mChannels;
        private readonly List<Dictionary<string, object>> mProductInfo;

        /// <summary>
        /// Raised on the view's thread when the logging test ends.
        /// </summary>
        public event Logging.LoggingTestCompletedEventHandler LoggingTestCompleted;

        public StartMonitorController(Form view, Dictionary<string, List<ChannelInfo>> channels, List<Dictionary<string, object>> productInfo)
        {
            mView = view;
            mChannels = channels;
            mProductInfo = productInfo ?? new List<Dictionary<string, object>>();
        }

        /// <summary>
        /// Connects to the instruments and measures their answer time on a worker thread.
        /// </summary>
        public void StartLogggingTest()
        {
            var products = new ProductList();
            foreach (var p in mProductInfo)
            {
                products.AddProduct(p["company"] as string, p["model"] as string, p["serial"] as string, p["version"] as string,
                    p["connection"] as ConnectionLan, p["commonConfiguration"] as Dictionary<string, object>);
            }
            var logging = new Logging((int)LoggingConst.LoggingInterval.S_1, (int)LoggingConst.LoggingInterval.S_1, TimeSpan.Zero, 0);
            logging.LoggingTestCompleted += (sender, args) =>
            {
                if (mView != null && mView.IsHandleCreated)
                {
                    mView.BeginInvoke(new MethodInvoker(() => LoggingTestCompleted?.Invoke(this, args)));
                }
            };
            var thread = new Thread(() => logging.StartTest(products, new LoggingTestParameter(1, 0)));
            thread.IsBackground = true;
            thread.Start();
        }

        /// <summary>
        /// The shortest logging interval not below the instruments' answer time; the default
        /// interval is the same.
        /// </summary>
        public LoggingConst.LoggingInterval GetMinLoggingInterval(int delayMs, out LoggingConst.LoggingInterval defaultInterval)
        {
            var intervals = Enum.GetValues(typeof(LoggingConst.LoggingInterval)).Cast<LoggingConst.LoggingInterval>().OrderBy(i => (int)i).ToList();
            var min = intervals.FirstOrDefault(i => (int)i >= delayMs);
            if ((int)min < delayMs)
            {
                min = intervals.Last();
            }
            defaultInterval = min;
            return min;
        }

        public void GetHourMinuteSecondFromIntervalMs(long intervalMs, out int hour, out int minute, out int second)
        {
            hour = 0;
            minute = 0;
            second = 0;
            if (intervalMs > 0)
            {
                var ts = TimeSpan.FromMilliseconds(intervalMs);
                hour = ts.Hours;
                minute = ts.Minutes;
                second = ts.Seconds;
            }
        }

        /// <summary>
        /// The number of records a data file takes before the next one starts: one day of records
        /// at the interval (1440 at one minute).
        /// </summary>
        public long CalcDivisionCount(int channelCount, int intervalMs)
        {
            if (channelCount <= 0 || intervalMs <= 0)
            {
                return 0;
            }
            return (long)TimeSpan.FromDays(1).TotalMilliseconds / intervalMs;
        }

        public TimeSpan GetTimeSpanFromMinutes(long minutes)
        {
            return TimeSpan.FromMinutes(minutes);
        }
    }
}
