/*
 * Sends IPC messages to one receiver over two named pipes whose names come from the receiver's
 * identifier: one pipe for command messages and one for common-header messages. Start only creates
 * the two clients, and each connection is made lazily in Send, with a one-second timeout, whenever
 * a client is not connected. SendMessage and Stop share one lock, so a send never overlaps a
 * reconnect or a close. A failed push is retried once on a fresh connection, and a second failure
 * reaches the caller.
 */
using System;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Guids;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Messages;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Pipe;

namespace BRILAVEL.GENNECT.One.Common.IpcCommunication.Dispatchers
{
    /// <summary>
    /// 受信側（Receiver）へメッセージを送る送信側
    /// </summary>
    public class Dispatcher
    {
        /// <summary>
        /// 接続を待つ時間（ミリ秒）
        /// </summary>
        public const int ConnectTimeoutMs = 1000;

        private readonly object sendLock = new object();

        private NamedPipeClient<IpcCommandMessage, IpcCommandMessage> commandClient;

        private NamedPipeClient<IpcCommonHeaderMessage, IpcCommonHeaderMessage> commonHeaderClient;

        /// <summary>
        /// 送信側の名前と、送り先の受信側の識別子から作ります。
        /// </summary>
        public Dispatcher(string name, IIpcGuid receiverId)
        {
            this.Name = name;
            this.ReceiverId = receiverId;
        }

        /// <summary> 送信側の名前 </summary>
        public string Name { get; }

        /// <summary> 送り先 </summary>
        public IIpcGuid ReceiverId { get; }

        /// <summary>
        /// 送信の準備をします。接続は最初の送信のときに行います。
        /// </summary>
        public void Start()
        {
            this.commandClient = new NamedPipeClient<IpcCommandMessage, IpcCommandMessage>(IpcPipeNames.Command(this.ReceiverId));
            this.commonHeaderClient = new NamedPipeClient<IpcCommonHeaderMessage, IpcCommonHeaderMessage>(IpcPipeNames.CommonHeader(this.ReceiverId));
        }

        /// <summary>
        /// メッセージを送ります。受信側に接続できない場合は例外（TimeoutException など）です。
        /// </summary>
        public void SendMessage(IIpcMessage message)
        {
            lock (this.sendLock)
            {
                // SendMessage works without an explicit Start. Both clients are created together,
                // so checking the command client is enough.
                if (this.commandClient == null)
                {
                    Start();
                }
                if (message is IpcCommandMessage)
                {
                    Send(this.commandClient, (IpcCommandMessage)message);
                }
                else if (message is IpcCommonHeaderMessage)
                {
                    Send(this.commonHeaderClient, (IpcCommonHeaderMessage)message);
                }
                else
                {
                    // Any other IIpcMessage type is rejected, and so is null; for null the text
                    // ends right after "Unknown IPC message: ".
                    throw new NotSupportedException("Unknown IPC message: " + message?.GetType().Name);
                }
            }
        }

        private static void Send<T>(NamedPipeClient<T, T> client, T message) where T : class
        {
            // Calling Stop before Start drops any stale connection object. If Start then times
            // out, the client has no connection and the exception goes to the caller.
            if (!client.IsConnected)
            {
                client.Stop();
                client.Start(ConnectTimeoutMs);
            }
            try
            {
                client.PushMessage(message);
            }
            catch (Exception)
            {
                // 受信側が一度切断した場合は、つなぎ直して1回だけ送り直します。
                client.Stop();
                client.Start(ConnectTimeoutMs);
                client.PushMessage(message);
            }
        }

        /// <summary>
        /// 接続を閉じます。
        /// </summary>
        public void Stop()
        {
            lock (this.sendLock)
            {
                // Stop leaves the client objects in place, so a later SendMessage reconnects
                // through Send instead of calling Start again.
                this.commandClient?.Stop();
                this.commonHeaderClient?.Stop();
            }
        }
    }
}
