/*
 * Blocks for up to the given time, returning early when the token is canceled and then throwing.
 */
using System.Threading;

namespace BRILAVEL.GENNECT.Communication
{
    public static class CancellationTokenExtensions
    {
        /// <summary>
        /// 指定時間待つ。キャンセルされたらOperationCanceledExceptionで抜ける。
        /// </summary>
        public static void Sleep(this CancellationToken token, int millisecondsTimeout)
        {
            // WaitOne treats -1 as an infinite wait and rejects other negatives.
            if (millisecondsTimeout < 0)
            {
                millisecondsTimeout = 0;
            }
            token.WaitHandle.WaitOne(millisecondsTimeout);
            token.ThrowIfCancellationRequested();
        }
    }
}
