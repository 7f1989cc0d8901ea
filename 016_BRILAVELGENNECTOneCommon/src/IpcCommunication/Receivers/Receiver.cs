/*
 * Gives one receiver identity two named-pipe servers, one for command messages and one for
 * common-header messages, with pipe names derived from the identifier by IpcPipeNames. The
 * constructor forwards each server's message and error events to this object's events, so a
 * subscriber handles both pipes through a single instance. Start and Stop act on the command
 * server first and then the common-header server.
 */
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Guids;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Messages;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Pipe;

namespace BRILAVEL.GENNECT.One.Common.IpcCommunication.Receivers
{
    /// <summary>
    /// 送信側（Dispatcher）からのメッセージを受ける受信側。識別子は自プロセスの "IpcReceiverGuid_名前_プロセスID" です。
    /// </summary>
    public class Receiver
    {
        private readonly NamedPipeServer<IpcCommandMessage, IpcCommandMessage> commandServer;

        private readonly NamedPipeServer<IpcCommonHeaderMessage, IpcCommonHeaderMessage> commonHeaderServer;

        /// <summary> コマンドを受信した </summary>
        public event ConnectionMessageEventHandler<IpcCommandMessage, IpcCommandMessage> ClientMessageReceivedCommand;

        /// <summary> 共通ヘッダを受信した </summary>
        public event ConnectionMessageEventHandler<IpcCommonHeaderMessage, IpcCommonHeaderMessage> ClientMessageReceivedCommonHeader;

        /// <summary> エラー </summary>
        public event PipeExceptionEventHandler Error;

        /// <summary>
        /// 自プロセスの受信側を名前から作ります。
        /// </summary>
        public Receiver(string name) : this(new IpcGuidReceiver(name))
        {
        }

        /// <summary>
        /// 識別子から作ります。
        /// </summary>
        public Receiver(IIpcGuid receiverId)
        {
            this.ReceiverId = receiverId;
            // Both pipe names come from the same identifier, so two receivers built from equal
            // identifiers would use the same pair of pipe names.
            this.commandServer = new NamedPipeServer<IpcCommandMessage, IpcCommandMessage>(IpcPipeNames.Command(receiverId));
            this.commonHeaderServer = new NamedPipeServer<IpcCommonHeaderMessage, IpcCommonHeaderMessage>(IpcPipeNames.CommonHeader(receiverId));
            // The lambdas read the outer event when a message arrives, so handlers added after
            // construction still receive messages.
            this.commandServer.ClientMessage += (c, m) => this.ClientMessageReceivedCommand?.Invoke(c, m);
            this.commonHeaderServer.ClientMessage += (c, m) => this.ClientMessageReceivedCommonHeader?.Invoke(c, m);
            // Errors from both pipes go to one Error event, which does not say which pipe failed.
            this.commandServer.Error += e => this.Error?.Invoke(e);
            this.commonHeaderServer.Error += e => this.Error?.Invoke(e);
        }

        /// <summary> 識別子 </summary>
        public IIpcGuid ReceiverId { get; }

        /// <summary>
        /// 受信を開始します。
        /// </summary>
        public void Start()
        {
            // If the command server's Start throws, the common-header server is not started.
            this.commandServer.Start();
            this.commonHeaderServer.Start();
        }

        /// <summary>
        /// 受信を止めます。
        /// </summary>
        public void Stop()
        {
            this.commandServer.Stop();
            this.commonHeaderServer.Stop();
        }
    }
}
