/*
 * Wraps the ProductList measurement calls and normalises timestamps. Each Qmeas result has every
 * datetime entry replaced by the first entry's time rounded down to the logging interval, capped
 * at one minute, and reports whether any entry holds a real value. On the first pass it also
 * records an offset that Logging.WaitNextInterval adds to its waits.
 */
using System;
using System.Collections.Generic;
using System.Net.Sockets;
using System.Linq;

namespace BRILAVEL.GENNECT.Communication
{
    public class LoggingData
    {
        private int mIntervalMs;
        private int mIntervalMonitorMs;
        /// <summary>
        /// Zero until a first-pass Qmeas call. It is nonzero only when the monitor interval exceeds
        /// 60000 ms.
        /// </summary>
        private int mIntervalOffsetMs;

        public int IntervalMs
        {
            get { return mIntervalMs; }
        }

        public int IntervalMonitorMs
        {
            get { return mIntervalMonitorMs; }
        }

        public int IntervalOffsetMs
        {
            get { return mIntervalOffsetMs; }
        }

        public LoggingData(int intervalMs, int intervalMonitorMs)
        {
            this.mIntervalMs = intervalMs;
            this.mIntervalMonitorMs = intervalMonitorMs;
            this.mIntervalOffsetMs = 0;
        }

        public List<Dictionary<string, object>> Qmeas(ProductList products, bool isFirst, out DateTime datetime, out Dictionary<string, HTcpClient.EndStatus> instrumentStatus, out bool isValueExists)
        {
            List<Dictionary<string, object>> qmeas = products.Qmeas(out instrumentStatus);
            RoundDatetime(ref qmeas, isFirst, out datetime, out isValueExists);

            return qmeas;
        }

        public List<Dictionary<string, object>> QmeasTest(ProductList products, out Dictionary<string, HTcpClient.EndStatus> instrumentStatus)
        {
            return products.QmeasTest(out instrumentStatus);
        }

        /// <summary>
        /// All entries get the same rounded time, taken from entry 0. A value counts as present
        /// only if it is a string other than "--". An empty list leaves datetime at its default and
        /// isValueExists false.
        /// </summary>
        internal void RoundDatetime(ref List<Dictionary<string, object>> qmeas, bool isFirst, out DateTime datetime, out bool isValueExists)
        {
            isValueExists = false;
            if (qmeas.Count == 0)
            {
                new System.ArgumentException("qmeas object count should not be zero");
            }

            datetime = default(DateTime);

            // Caps the rounding step at one minute. For example, with a 5000 ms interval,
            // 12:00:07.300 rounds to 12:00:05.000, and a 300000 ms interval rounds to the whole
            // minute.
            int marginOfIntervalMs = Math.Min(this.IntervalMs, 60000);
            
            if (qmeas.Count > 0)
            {
                DateTime originalDatetime = (DateTime)qmeas[0]["datetime"];
                // The tick arithmetic keeps the original Kind, so local or UTC meaning carries
                // over to the rounded time.
                DateTime roundedDattime = new DateTime(originalDatetime.Ticks - originalDatetime.Ticks % (marginOfIntervalMs * 10000L), originalDatetime.Kind);
                if (isFirst)
                {
                    this.mIntervalOffsetMs = GetRoundedOffsetMs(this.IntervalMonitorMs, originalDatetime, roundedDattime);
                }
                datetime = roundedDattime;
                for (int i = 0; i < qmeas.Count; i++)
                {
                    qmeas[i]["datetime"] = datetime;
                    string value = qmeas[i]["value"] as string;
                    if (value != null && value != "--" && !isValueExists)
                    {
                        isValueExists = true;
                    }
                }
            }
        }

        /// <summary>
        /// For monitor intervals above one minute, returns how far the minute-rounded time lies
        /// past the monitor-interval boundary. Example: with a 300000 ms monitor interval at
        /// 12:07:30, the rounded time is 12:07:00 and the boundary is 12:05:00, giving 120000.
        /// </summary>
        private int GetRoundedOffsetMs(int intervalMonitorMs, DateTime datetime, DateTime rounded)
        {
            int resultOffsetMs = 0;
            if (intervalMonitorMs <= 60000)
            {
                resultOffsetMs = 0;
            }
            else
            {
                DateTime roundedMinutes = new DateTime(datetime.Ticks - datetime.Ticks % (intervalMonitorMs * 10000L), datetime.Kind);
                resultOffsetMs = (int)((rounded - roundedMinutes).TotalMilliseconds);
            }

            return resultOffsetMs;
        }

    }
}
