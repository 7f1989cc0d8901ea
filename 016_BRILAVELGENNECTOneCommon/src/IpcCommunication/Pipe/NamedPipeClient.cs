/*
 * Connects to one named-pipe server, on the local machine (".") unless told otherwise, and wraps
 * the stream in a NamedPipeConnection that reads on a background worker. Start must succeed before
 * PushMessage can be used. The connection's receive and disconnect events are forwarded unchanged,
 * while errors are passed on without the connection. Stop closes and forgets the connection, so
 * IsConnected becomes false and the next Start creates a fresh stream.
 */
using System;
using System.IO.Pipes;

namespace BRILAVEL.GENNECT.One.Common.IpcCommunication.Pipe
{
    /// <summary>
    /// 名前付きパイプのクライアント
    /// </summary>
    public class NamedPipeClient<TRead, TWrite> where TRead : class where TWrite : class
    {
        private readonly string pipeName;

        private readonly string serverName;

        private NamedPipeConnection<TRead, TWrite> connection;

        /// <summary> サーバからメッセージを受信した </summary>
        public event ConnectionMessageEventHandler<TRead, TWrite> ServerMessage;

        /// <summary> 切断された </summary>
        public event ConnectionEventHandler<TRead, TWrite> Disconnected;

        /// <summary> エラー </summary>
        public event PipeExceptionEventHandler Error;

        public NamedPipeClient(string pipeName, string serverName = ".")
        {
            this.pipeName = pipeName;
            this.serverName = serverName;
        }

        /// <summary> 接続中か </summary>
        public bool IsConnected
        {
            get { return this.connection != null && this.connection.IsConnected; }
        }

        /// <summary>
        /// サーバに接続します。timeout ミリ秒以内に接続できなければ TimeoutException です。
        /// </summary>
        public void Start(int timeout)
        {
            var stream = new NamedPipeClientStream(this.serverName, this.pipeName, PipeDirection.InOut, PipeOptions.None);
            try
            {
                stream.Connect(timeout);
            }
            catch (Exception)
            {
                // The stream is disposed only when Connect fails, for example on a timeout, and
                // the exception is rethrown unchanged. On success the stream belongs to the
                // connection.
                stream.Dispose();
                throw;
            }
            var c = new NamedPipeConnection<TRead, TWrite>(0, this.pipeName, stream);
            c.ReceiveMessage += (conn, m) => this.ServerMessage?.Invoke(conn, m);
            c.Disconnected += conn => this.Disconnected?.Invoke(conn);
            c.Error += (conn, e) => this.Error?.Invoke(e);
            // The handlers are attached before Open, so no message read by the new worker is
            // missed.
            c.Open();
            this.connection = c;
        }

        /// <summary>
        /// メッセージを送ります。
        /// </summary>
        public void PushMessage(TWrite message)
        {
            if (this.connection == null)
            {
                throw new InvalidOperationException("Not connected: " + this.pipeName);
            }
            this.connection.PushMessage(message);
        }

        /// <summary>
        /// 接続を閉じます。
        /// </summary>
        public void Stop()
        {
            this.connection?.Close();
            this.connection = null;
        }
    }
}
