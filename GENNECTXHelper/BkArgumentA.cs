using System;

namespace GENNECTXHelper
{
    /// <summary>
    /// Progress of a BackgroundWorker job: whole steps (Now of Total) plus a fraction of the
    /// current step (dNow of dTotal).
    /// </summary>
    public class BkArgumentA
    {
        public double dTotal;
        public double dNow;

        public int Total { get; set; }
        public int Now { get; set; }

        /// <summary>
        /// Percent done, 0 to 100.
        /// </summary>
        public int GetPercent()
        {
            double total = Total + dTotal;
            if (total <= 0)
            {
                return 0;
            }
            double percent = (Now + dNow) * 100.0 / total;
            return (int)Math.Max(0.0, Math.Min(100.0, percent));
        }
    }
}
