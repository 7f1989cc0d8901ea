/*
 * Wraps one pipe stream. Open starts a worker running ReadLoop, which reads TRead messages one at
 * a time and raises ReceiveMessage on that worker thread until reading stops or Close is called.
 * PushMessage writes under a lock, so two concurrent senders on this connection never interleave
 * their messages. When the loop exits it disposes the stream and raises Disconnected. A volatile
 * flag records an explicit close and suppresses Error reports after it.
 */
using System;
using System.IO.Pipes;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Pipe.Threading;

namespace BRILAVEL.GENNECT.One.Common.IpcCommunication.Pipe
{
    /// <summary>
    /// パイプの1接続。受信はバックグラウンドのスレッドで行い、メッセージごとに ReceiveMessage を発生させます。
    /// </summary>
    /// <typeparam name="TRead">読むメッセージの型</typeparam>
    /// <typeparam name="TWrite">書くメッセージの型</typeparam>
    public class NamedPipeConnection<TRead, TWrite> where TRead : class where TWrite : class
    {
        private readonly PipeStream stream;

        private readonly object writeLock = new object();

        private volatile bool closedExplicitly;

        /// <summary> 接続の番号 </summary>
        public readonly int Id;

        /// <summary> 接続の名前 </summary>
        public string Name { get; }

        /// <summary> 接続中か </summary>
        public bool IsConnected
        {
            get { return !this.closedExplicitly && this.stream.IsConnected; }
        }

        /// <summary> 切断された </summary>
        public event ConnectionEventHandler<TRead, TWrite> Disconnected;

        /// <summary> メッセージを受信した </summary>
        public event ConnectionMessageEventHandler<TRead, TWrite> ReceiveMessage;

        /// <summary> 受信中に例外が起きた </summary>
        public event ConnectionExceptionEventHandler<TRead, TWrite> Error;

        internal NamedPipeConnection(int id, string name, PipeStream stream)
        {
            this.Id = id;
            this.Name = name;
            this.stream = stream;
        }

        /// <summary>
        /// 受信を開始します。
        /// </summary>
        public void Open()
        {
            var worker = new Worker();
            worker.Error += OnError;
            worker.DoWork(ReadLoop);
        }

        private void ReadLoop()
        {
            try
            {
                while (!this.closedExplicitly)
                {
                    TRead message = PipeMessageSerializer.Read<TRead>(this.stream);
                    // A null message from the serializer ends the loop in the same way a close
                    // does.
                    if (message == null)
                    {
                        break;
                    }
                    // Handlers run on the read thread, so a slow handler delays the next read. An
                    // exception thrown by a handler leaves the loop and closes the connection.
                    this.ReceiveMessage?.Invoke(this, message);
                }
            }
            finally
            {
                CloseStream();
                // Disconnected is raised here only, once per loop exit, whether the loop ended
                // normally or because of an exception.
                this.Disconnected?.Invoke(this);
            }
        }

        /// <summary>
        /// メッセージを送ります（書き終わるまで待ちます）。
        /// </summary>
        public void PushMessage(TWrite message)
        {
            lock (this.writeLock)
            {
                PipeMessageSerializer.Write(this.stream, message);
            }
        }

        /// <summary>
        /// 接続を閉じます。
        /// </summary>
        public void Close()
        {
            // The flag is set before disposing, so a read failure caused by the disposal is not
            // reported through Error.
            this.closedExplicitly = true;
            CloseStream();
        }

        private void CloseStream()
        {
            try
            {
                // CloseStream can run both from Close and from ReadLoop's finally block, and any
                // exception from Dispose is ignored.
                this.stream.Dispose();
            }
            catch (Exception)
            {
            }
        }

        private void OnError(Exception exception)
        {
            // Errors that arrive after an explicit Close are dropped.
            if (this.closedExplicitly)
            {
                return;
            }
            this.Error?.Invoke(this, exception);
        }
    }
}
