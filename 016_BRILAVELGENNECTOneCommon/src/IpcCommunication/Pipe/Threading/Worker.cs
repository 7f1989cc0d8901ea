/*
 * Runs one action on a new background thread, then raises Succeeded if it returns or Error with
 * the exception it throws. Both events are raised on that worker thread. An exception thrown by a
 * Succeeded handler is also reported through Error.
 */
using System;
using System.Threading;

namespace BRILAVEL.GENNECT.One.Common.IpcCommunication.Pipe.Threading
{
    /// <summary>
    /// 処理をバックグラウンドのスレッドで実行し、終了または例外を知らせます。
    /// </summary>
    internal class Worker
    {
        /// <summary> 例外なく終わった </summary>
        public event WorkerSucceededEventHandler Succeeded;

        /// <summary> 例外で終わった </summary>
        public event WorkerExceptionEventHandler Error;

        /// <summary>
        /// 処理を開始します。
        /// </summary>
        public void DoWork(Action action)
        {
            // As a background thread it does not keep the process alive when the process shuts
            // down.
            var thread = new Thread(() => DoWorkImpl(action)) { IsBackground = true, Name = "IpcWorker" };
            thread.Start();
        }

        private void DoWorkImpl(Action action)
        {
            try
            {
                action();
                this.Succeeded?.Invoke();
            }
            catch (ThreadAbortException)
            {
                // プロセスの終了で止められた場合はエラーとしません。
            }
            catch (Exception e)
            {
                this.Error?.Invoke(e);
            }
        }
    }
}
