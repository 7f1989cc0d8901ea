/*
 * Wraps a caller-supplied ConcurrentQueue in a BlockingCollection so that producers can call
 * AddTask while one consumer blocks in StartReading and handles items in FIFO order. StartReading
 * returns only after CompleteAdding has been called and the queue has drained.
 */
using System;
using System.Collections.Concurrent;

namespace BRILAVEL.GENNECT.Communication
{
    /// <summary>
    /// 測定データを別スレッドで順に処理するためのキュー
    /// </summary>
    public class WorkQueue
    {
        private readonly BlockingCollection<object> mQueue;

        public WorkQueue(ConcurrentQueue<object> queue)
        {
            this.mQueue = new BlockingCollection<object>(queue);
        }

        public void AddTask(object task)
        {
            // After CompleteAdding has run, the task is discarded instead of being passed to Add.
            if (!mQueue.IsAddingCompleted)
            {
                mQueue.Add(task);
            }
        }

        public void CompleteAdding()
        {
            mQueue.CompleteAdding();
        }

        /// <summary>
        /// CompleteAddingされて空になるまで、取り出した順にactionを呼ぶ
        /// </summary>
        public void StartReading(Action<object> action)
        {
            foreach (var task in mQueue.GetConsumingEnumerable())
            {
                action(task);
            }
        }
    }
}
