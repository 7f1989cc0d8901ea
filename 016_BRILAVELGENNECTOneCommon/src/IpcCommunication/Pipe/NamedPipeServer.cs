/*
 * Accepts any number of clients on one pipe name. Start launches a worker running ListenSync,
 * which repeatedly creates a new server stream instance, blocks until a client connects, wraps the
 * stream in a NamedPipeConnection with an increasing Id, and opens it. Live connections are kept
 * in a list guarded by locking the list itself: PushMessage broadcasts to every entry, and
 * disconnects remove entries. Stop clears the running flag, closes every connection and then
 * connects a throwaway client, so the blocked WaitForConnection returns and the loop can see the
 * flag and exit. Each connection's events are forwarded through the server's own events.
 */
using System;
using System.Collections.Generic;
using System.IO.Pipes;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Pipe.Threading;

namespace BRILAVEL.GENNECT.One.Common.IpcCommunication.Pipe
{
    /// <summary>
    /// 名前付きパイプのサーバ。複数のクライアントの接続を受け付けます。
    /// </summary>
    public class NamedPipeServer<TRead, TWrite> where TRead : class where TWrite : class
    {
        private readonly string pipeName;

        private readonly List<NamedPipeConnection<TRead, TWrite>> connections = new List<NamedPipeConnection<TRead, TWrite>>();

        private int nextId;

        private volatile bool shouldKeepRunning;

        /// <summary> クライアントが接続した </summary>
        public event ConnectionEventHandler<TRead, TWrite> ClientConnected;

        /// <summary> クライアントが切断した </summary>
        public event ConnectionEventHandler<TRead, TWrite> ClientDisconnected;

        /// <summary> クライアントからメッセージを受信した </summary>
        public event ConnectionMessageEventHandler<TRead, TWrite> ClientMessage;

        /// <summary> エラー </summary>
        public event PipeExceptionEventHandler Error;

        public NamedPipeServer(string pipeName)
        {
            this.pipeName = pipeName;
        }

        /// <summary> パイプ名 </summary>
        public string PipeName
        {
            get { return this.pipeName; }
        }

        /// <summary>
        /// 接続の受け付けを開始します。
        /// </summary>
        public void Start()
        {
            this.shouldKeepRunning = true;
            var worker = new Worker();
            worker.Error += OnError;
            worker.DoWork(ListenSync);
        }

        /// <summary>
        /// すべての接続にメッセージを送ります。
        /// </summary>
        public void PushMessage(TWrite message)
        {
            lock (this.connections)
            {
                foreach (var connection in this.connections)
                {
                    // Sends run one after another under the list lock. If one connection throws,
                    // the loop stops and later connections do not get this message.
                    connection.PushMessage(message);
                }
            }
        }

        /// <summary>
        /// 受け付けを止め、すべての接続を閉じます。
        /// </summary>
        public void Stop()
        {
            this.shouldKeepRunning = false;
            lock (this.connections)
            {
                // Removal of these entries happens in OnClientDisconnected on the reader threads,
                // which have to wait for this lock.
                foreach (var connection in this.connections.ToArray())
                {
                    connection.Close();
                }
            }
            // 接続待ちを終わらせるため、一度だけ接続します。
            try
            {
                using (var dummy = new NamedPipeClientStream(".", this.pipeName, PipeDirection.InOut))
                {
                    // The 200 ms timeout limits how long Stop waits when no listener is waiting,
                    // and any failure here is ignored.
                    dummy.Connect(200);
                }
            }
            catch (Exception)
            {
            }
        }

        private void ListenSync()
        {
            while (this.shouldKeepRunning)
            {
                // MaxAllowedServerInstances allows a new instance to be created for the next
                // client while earlier instances are still used by open connections.
                var stream = new NamedPipeServerStream(this.pipeName, PipeDirection.InOut,
                    NamedPipeServerStream.MaxAllowedServerInstances, PipeTransmissionMode.Byte, PipeOptions.None);
                stream.WaitForConnection();
                // After the throwaway connect from Stop the flag is already false, so that stream
                // is disposed instead of becoming a connection.
                if (!this.shouldKeepRunning)
                {
                    stream.Dispose();
                    break;
                }
                // Only the listener thread touches nextId, so the pre-increment needs no lock, and
                // the first client gets Id 1.
                var connection = new NamedPipeConnection<TRead, TWrite>(++this.nextId, this.pipeName, stream);
                connection.ReceiveMessage += (c, m) => this.ClientMessage?.Invoke(c, m);
                connection.Disconnected += OnClientDisconnected;
                connection.Error += (c, e) => OnError(e);
                // The connection joins the list before Open, so a disconnect raised by its reader
                // always finds the entry to remove.
                lock (this.connections)
                {
                    this.connections.Add(connection);
                }
                connection.Open();
                // ClientConnected is raised after reading has started, so ClientMessage can fire
                // before the handlers for this event run.
                this.ClientConnected?.Invoke(connection);
            }
        }

        private void OnClientDisconnected(NamedPipeConnection<TRead, TWrite> connection)
        {
            lock (this.connections)
            {
                this.connections.Remove(connection);
            }
            this.ClientDisconnected?.Invoke(connection);
        }

        private void OnError(Exception exception)
        {
            this.Error?.Invoke(exception);
        }
    }
}
