/*
 * Measures elapsed time and builds lap lines showing the milliseconds since Start_timer and the
 * gap since the previous lap. Lap_time sends them to the console and Lap_time_withoutConsoleWrite
 * sends them to the debug output, and both move the same last-lap mark.
 */
using System.Diagnostics;

namespace BRILAVEL.GENNECT.Communication
{
    /// <summary>
    /// 処理時間測定用ストップウォッチ(ラップをデバッグ出力する)
    /// </summary>
    public class StopWatch_SP
    {
        private readonly Stopwatch mStopwatch = new Stopwatch();
        private long mLastLapMs;

        public void Start_timer()
        {
            mLastLapMs = 0;
            mStopwatch.Restart();
        }

        public void Stop_timer()
        {
            mStopwatch.Stop();
        }

        public void Lap_time(string message)
        {
            System.Console.WriteLine(LapText(message));
        }

        public void Lap_time_withoutConsoleWrite(string message)
        {
            Debug.WriteLine(LapText(message));
        }

        private string LapText(string message)
        {
            long now = mStopwatch.ElapsedMilliseconds;
            // Laps taken at 120 ms and then at 300 ms produce "msg [120ms +120ms]" and then "msg
            // [300ms +180ms]".
            string text = string.Format("{0} [{1}ms +{2}ms]", message, now, now - mLastLapMs);
            mLastLapMs = now;
            return text;
        }
    }
}
